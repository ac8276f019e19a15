' Builds the field-mapping grid in DataGridView3, where each target column can be paired with a
' source column, a constant or "None". Both methods read the workflow source table into m_DsGPS
' and the target table into m_DsGIS. The source's usable column names fill a dropdown, and each
' usable target column gets one row tagged with a simple type label. The SQL Server variant reads
' its target through g_CS and g_DB; the SQLite variant reads it through m_sqLITE. Both lay out the
' same six columns by fixed index, and on success both enable the lookup save and open buttons.
#Region "Imports"
Imports System.Windows.Forms
Imports GeoLib
Imports System.Data.SqlClient
Imports System.Web
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml
Imports Newtonsoft.Json
Imports System.Data.OleDb
Imports GMap.NET.MapProviders
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.Xml.Serialization 'required for login/getconfig/authentication/XML serialization
Imports System.Security.Cryptography

Imports System.Reflection 'Used to determine call stack via reflection


#End Region

Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills the grid against a SQL Server target table named in cboTargetFeature. On any exception
    ''' it writes the message to ListBox1 and stops, which can leave the grid partly rebuilt and the
    ''' buttons in their earlier state.
    ''' </summary>
    Private Sub CreateLookupGridWF()
        Try

            Dim sCs_to As String = g_CS
            Dim sColList As String = ""
            'Loads all columns from source to be used in source list of dropdown
            Dim col As DataColumn
            ' Doubling every "]" keeps the name inside one bracketed identifier, so a table named
            ' a]b becomes [a]]b].
            m_DsGPS = modJaldeLix.GetODBCDataSet(modJaldeLix.GsGO_CS(False, "60"), "select * from [" & cboWorkflowTables.Text.Replace("]", "]]") & "]", "source")
            ' The target name is qualified with g_DB and the dbo schema, so it resolves in that
            ' database and not in the connection's default one.
            m_DsGIS = GetODBCDataSetSchema(sCs_to, "select * from " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", cboTargetFeature.Text)


            ' Internal m_ columns are skipped so they never show up as choices in the Source Match
            ' dropdown.
            For Each col In m_DsGPS.Tables(0).Columns
                Select Case col.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", _
                         "m_x", "m_y"
                    Case Else
                        sColList = sColList & col.Caption & ","
                End Select
            Next

            ' "None" always comes first. For example, columns Name and Depth give "Name,Depth,",
            ' then "None,Name,Depth,", and after trimming three items. A source with no usable
            ' columns still yields the single item "None".
            sColList = "None," & sColList
            sColList = sColList.TrimEnd(",")
            Dim sArraySourceCols() As String = sColList.Split(",")

            ' Rows are cleared before columns because each rebuild replaces the whole layout.
            ' Columns 0 to 5 are added in a fixed order, and later steps address them by index.
            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()

            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            Dim clm As New DataGridViewComboBoxColumn
            clm.HeaderText = "Source Match"
            clm.Name = "cmb"
            clm.MaxDropDownItems = 20
            clm.Items.AddRange(sArraySourceCols)
            ' With DisplayStyle set to Nothing, a combo cell draws as plain text until the user
            ' edits it.
            clm.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(clm)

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

            Dim s As String
            Dim idx As Integer
            Dim rIndex As Integer
            Dim row As DataGridViewRow

            ' Three filters drop internal m_ columns, geometry and extent columns, and system
            ' bookkeeping fields, so only columns a user can map get a row.
            For Each col In m_DsGIS.Tables(0).Columns
                s = col.Caption.ToLower
                Select Case s
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                        Continue For
                    Case Else
                End Select

                Select Case s
                    Case "geometry", "xlong", "ylat", "minx", "maxx", "miny", "maxy"
                        Continue For
                    Case Else
                End Select

                Select Case s
                    Case "flagdelete", "geometrytype", "flagactive", "gsid", "flagreview", "gpsinfo", "geolist", "deviceid", "created", "lastupdated", "formid", "reportdate", "gslength", "gsarea"
                        Continue For
                    Case Else
                End Select


                ' Each row starts at "None". That value is always present in the combo items, so
                ' the grid accepts it as a valid cell value.
                rIndex = DataGridView3.Rows.Add()

                row = DataGridView3.Rows(rIndex)
                row.Cells(0).Value = col.Caption
                row.Cells(1).Value = "None"

                'map back source f4m target properties
                Select Case col.DataType.Name.ToLower
                    ' Only these four type names count as numbers. Int64, Decimal, Boolean and
                    ' other types fall through to "other".
                    Case "double", "int32", "int16", "single"
                        row.Cells(3).Value = "number"
                    Case "string"
                        ' MaxLength comes from the loaded schema. When no limit is known, the
                        ' DataColumn default of -1 shows up as string(-1).
                        row.Cells(3).Value = "string(" & col.MaxLength.ToString & ")"
                    Case "datetime"
                        row.Cells(3).Value = "datetime"
                    Case Else
                        row.Cells(3).Value = "other"
                End Select
            Next

            DataGridView3.RowHeadersVisible = False

            'set widths
            Dim iTotalWidth As Single = DataGridView3.Columns(0).Width
            ' The widths of all six columns are summed so the leftover space in the grid can be
            ' measured.
            iTotalWidth = iTotalWidth + DataGridView3.Columns(1).Width + DataGridView3.Columns(2).Width + DataGridView3.Columns(3).Width + DataGridView3.Columns(4).Width + _
                DataGridView3.Columns(5).Width
            Dim iremainWidth As Single

            iremainWidth = DataGridView3.Width - iTotalWidth

            ' The Warnings column takes up the spare width minus 50 pixels. For example, with a
            ' grid of 800, columns summing to 600 and Warnings at 100, the result is 100 + 200 -
            ' 50 = 250. If the grid is narrower, MinimumWidth stops the width from going too
            ' small.
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt((DataGridView3.Columns(5).Width + iremainWidth) - 50))

            ' These lines run only when every earlier step succeeds, because an exception jumps
            ' straight to the Catch.
            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True


        Catch ex As Exception
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Builds the same grid against a SQLite table, using the file path from m_sqLITE(4) and the
    ''' table name from m_sqLITE(1).
    ''' </summary>
    Private Sub CreateLookupGridWFSQLite()
        'Creating a connection string from each component object
        Dim sDB As String = m_sqLITE(4)
        Dim sTable As String = m_sqLITE(1)
        Dim sSchema As String = m_sqLITE(2)

        Try

            Dim sCS_to As String = sDB
            Dim sColList As String = ""
            'Loads all columns from source to be used in source list of dropdown
            Dim col As DataColumn

            ' The source read is identical to the SQL Server variant, so only the target side
            ' differs between the two methods.
            m_DsGPS = modJaldeLix.GetODBCDataSet(modJaldeLix.GsGO_CS(False, "60"), "select * from [" & cboWorkflowTables.Text.Replace("]", "]]") & "]", "source")

            ' GetSQLite reads the whole target table, and its column types drive the type labels
            ' set further down.
            m_DsGIS = GetSQLite(sCS_to, "select * from [" & sTable & "]", "sqlite")

            ' Besides the m_ columns, this variant also drops the wkt_geometry and ogc_fid columns
            ' from the dropdown choices.
            For Each col In m_DsGPS.Tables(0).Columns
                Select Case col.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", _
                         "m_x", "m_y", "wkt_geometry", "ogc_fid"
                    Case Else
                        sColList = sColList & col.Caption & ","
                End Select
            Next

            ' This builds the same "None"-first list as the other method.
            sColList = "None," & sColList
            sColList = sColList.TrimEnd(",")
            Dim sArraySourceCols() As String = sColList.Split(",")

            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()

            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            Dim clm As New DataGridViewComboBoxColumn
            clm.HeaderText = "Source Match"
            clm.Name = "cmb"
            clm.MaxDropDownItems = 20
            clm.Items.AddRange(sArraySourceCols)
            clm.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(clm)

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

            Dim s As String
            Dim idx As Integer
            Dim rIndex As Integer
            Dim row As DataGridViewRow

            ' The target filters match the SQL Server variant, plus one extra group for ogc_fid
            ' and wkt_geometry.
            For Each col In m_DsGIS.Tables(0).Columns
                s = col.Caption.ToLower
                Select Case s
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                        Continue For
                    Case Else
                End Select

                Select Case s
                    Case "geometry", "xlong", "ylat", "minx", "maxx", "miny", "maxy"
                        Continue For
                    Case Else
                End Select

                Select Case s
                    ' This list omits "created" and "lastupdated", so unlike the other method
                    ' those two columns do get rows here.
                    Case "flagdelete", "geometrytype", "flagactive", "gsid", "flagreview", "gpsinfo", "geolist", "deviceid", "formid", "reportdate", "gslength", "gsarea"
                        Continue For
                    Case Else
                End Select

                ' This group removes the same two columns that the source list excluded above.
                Select Case s
                    Case "ogc_fid", "wkt_geometry"
                        Continue For
                    Case Else
                End Select

                ' Each surviving target column adds one row with its caption and the default
                ' "None".
                rIndex = DataGridView3.Rows.Add()

                row = DataGridView3.Rows(rIndex)
                row.Cells(0).Value = col.Caption
                row.Cells(1).Value = "None"

                'map back source f4m target properties
                Select Case col.DataType.Name.ToLower
                    ' The type mapping is the same as in the other method. A type that comes back
                    ' as anything other than these names is shown as "other".
                    Case "double", "int32", "int16", "single"
                        row.Cells(3).Value = "number"
                    Case "string"
                        row.Cells(3).Value = "string(" & col.MaxLength.ToString & ")"
                    Case "datetime"
                        row.Cells(3).Value = "datetime"
                    Case Else
                        row.Cells(3).Value = "other"
                End Select
            Next

            DataGridView3.RowHeadersVisible = False

            'set widths
            Dim iTotalWidth As Single = DataGridView3.Columns(0).Width
            iTotalWidth = iTotalWidth + DataGridView3.Columns(1).Width + DataGridView3.Columns(2).Width + DataGridView3.Columns(3).Width + DataGridView3.Columns(4).Width + _
                DataGridView3.Columns(5).Width
            Dim iremainWidth As Single

            iremainWidth = DataGridView3.Width - iTotalWidth

            ' The same leftover-width rule applies, sizing the Warnings column to the spare width
            ' minus 50 pixels, never below its minimum.
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt((DataGridView3.Columns(5).Width + iremainWidth) - 50))

            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True


        Catch ex As Exception
            ' Errors from either the source read or the SQLite read end up here as a single line
            ' in ListBox1.
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
            Return
        End Try

    End Sub

End Class
