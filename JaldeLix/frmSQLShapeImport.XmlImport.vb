' Imports a source table saved as an XML DataSet into a SQL Server table over ODBC. It either
' inserts rows whose muid_g is new or updates rows whose muid_g already exists. UpdateTableXML
' first reads the target table to learn its columns and existing muid_g values. It then opens an
' updatable copy through an OdbcDataAdapter whose command builder writes all changes back in one
' Update call after the loop. Field values come from the mapping grid DataGridView3, where column
' 0 names the target field, column 1 the source field and column 2 a default; for line and polygon
' imports, follow-up SQL drops rows with zero longitude and builds the geo column from the stored
' text geometry.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports System.Math
Imports Newtonsoft.Json
Imports System.Data.OleDb

Partial Public Class frmSQLShapeImport
    Inherits System.Windows.Forms.Form

#Region "UPDATE MAIN TABLE"
    ''' <summary>
    ''' When argUpdate is True only source rows whose muid_g already exists in the target are
    ''' written; when False only rows with a new muid_g are added.
    ''' </summary>
    Private Sub UpdateTableXML(argUpdate As Boolean)
        ' Counts processed rows so the error message shows how far the import got before failing.
        Dim cnt As Integer
        Try
            Dim srtP As IO.BinaryReader
            Dim adapter As OdbcDataAdapter
            Dim cb As OdbcCommandBuilder 'Auto update sql database table
            Dim toBytes As clsToByteArray
            Dim TblCount As Integer
            Dim geoString As String, geoList As String, GEtype As String, tblAuditcosts As Integer
            Dim sCn As String
            Dim getval As Object
            Dim selectSql As String
            Dim srcField As String
            Dim dt As DataTable
            Dim muids As List(Of String)
            Dim muidID As List(Of Integer)
            Dim ds As DataSet, rowIndex As Integer
            Dim checkmuid_g As Boolean
            Dim batchLimit As Integer
            Dim shpDS As DataSet
            Dim mydsW As DataSet
            Dim dr As DataTableReader
            Dim processRow As Boolean
            Dim useAddress As Boolean
            Dim bcontinue As Boolean
            Dim sMuid_v As String
            Dim j, i As Integer
            Dim pnt2ds() As PNT2D, pnts() As PNT2D
            Dim nt As clsNetwork
            Dim pt As PNT2D
            Dim row As DataRow
            Dim ft As Double
            Dim x As Integer
            Dim v1 As Double
            Dim xmin As Double
            Dim xmax As Double
            Dim ymin As Double
            Dim ymax As Double
            Dim col As DataColumn
            Dim dr1 As DataRow
            Dim adcol As DataColumn
            Dim ex As Exception
            Dim Dgdrow As DataGridViewRow
            Dim gsid As String
            Dim adcol2 As DataColumn
            Dim drg As DataGridViewRow
            Dim v2 As Double
            Dim v3 As Double
            Dim ex2 As Exception
            Dim p As clsWorkFlows
            Dim sqlq As String
            Dim ex30 As Exception

            getval = Nothing

            sCn = m_ODBC.CS
            selectSql = ""
            ' This first read only supplies column names and existing muid_g values; it is
            ' released where shpDS is set to Nothing.
            shpDS = modJaldeLix.GetODBCDataSet(m_ODBC.CS, "select * from " & cboSQL.Text, cboSQL.Text)
            'get list of fields to be updated

            selectSql = "select "
            'set field names
            For Each col In shpDS.Tables(0).Columns
                ' The spatial columns are left out of the update query, so existing geometry is
                ' not read back or rewritten in update mode.
                Select Case col.Caption.ToLower
                    Case "geo", "geometry"
                    Case Else
                        selectSql &= col.Caption & ", "
                End Select
            Next
            ' Trimming the trailing comma turns "select a, b, " into "select a, b" before the
            ' table name is appended.
            selectSql = selectSql.Trim : selectSql = selectSql.Trim(","c) : selectSql &= " from " & cboSQL.Text

            'Get list of existing muid_g in table
            muids = New List(Of String) : muidID = New List(Of Integer)
            i = 0
            For Each dr1 In shpDS.Tables(0).Rows
                ' Rows with a null muid_g are not listed, so they can never be matched for update.
                If Not IsDBNull(dr1.Item("muid_g")) Then
                    ' muidID keeps the row's position in this result. The row to update in dt
                    ' is then found by its muid_g.
                    muids.Add(dr1.Item("muid_g")) : muidID.Add(i)
                End If
                i += 1
            Next

            ' In insert mode only geo is excluded, so geometry is part of the adapter's table and
            ' goes into the generated INSERT statements.
            If Not argUpdate Then
                selectSql = "select "
                'set field names
                For Each col In shpDS.Tables(0).Columns
                    Select Case col.Caption.ToLower
                        Case "geo"
                        Case Else
                            selectSql &= col.Caption & ", "
                    End Select
                Next
                selectSql = selectSql.Trim : selectSql = selectSql.Trim(","c) : selectSql &= " from " & cboSQL.Text
            End If

            shpDS = Nothing
            'get data for that table
            adapter = New OdbcDataAdapter(selectSql, New System.Data.Odbc.OdbcConnection(sCn))
            ds = New DataSet
            ' The adapter opens and closes the connection itself for Fill and the later Update, so
            ' no explicit Open is needed.
            adapter.Fill(ds, "import")
            'var builds insert clause
            cb = New OdbcCommandBuilder(adapter)
            ' Brackets quote the generated column names, so reserved words or spaces in target
            ' field names still work in the builder's INSERT and UPDATE statements.
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"
            nt = New clsNetwork

            dt = ds.Tables(0) : If Not dt Is Nothing Then ListBox1.Items.Add(cboSQL.Text & " Opened for update")
            batchLimit = 5000 : toBytes = New clsToByteArray
            checkmuid_g = False
            useAddress = True
            'get the shape record
            mydsW = New DataSet : mydsW.ReadXml(txtShpPath.Text & "\" & cboShp.Text, XmlReadMode.ReadSchema)
            ' The XML was read with its embedded schema, so the source columns keep their declared
            ' types when read through this reader.
            dr = mydsW.Tables(0).CreateDataReader
            ListBox1.Items.Add("Data Reader Created")
            processRow = False
            'lets add or update records
            checkmuid_g = DataTableColumnExists(dr.GetSchemaTable(), "muid_g")
            For i = 0 To dr.FieldCount - 1
                If dr.GetName(i).ToLower = "muid_g" Then
                    checkmuid_g = True
                End If
            Next
            ' Splitting an address into house number and street happens only when the target has
            ' all three columns address, gsnum and gsstreet.
            If Not DataTableColumnExists(dt, "address") Then useAddress = False
            If Not DataTableColumnExists(dt, "gsnum") Then useAddress = False
            If Not DataTableColumnExists(dt, "gsstreet") Then useAddress = False
            srcField = ""
            bcontinue = False
            ' Each pass reads one source record; nothing reaches the database until adapter.Update
            ' after the loop, so an error inside the loop discards the whole batch.
            While dr.Read
                srcField = "" : sMuid_v = ""
                Try
                    ' A missing or null geometrytype column makes the assignment fail, and the
                    ' record is then treated as a point.
                    GEtype = dr("geometrytype") : GEtype = GEtype.ToLower
                Catch ex
                    GEtype = "point"
                End Try
                'get muid 
                If checkmuid_g Then
                    ' A null source muid_g becomes an empty string, which matches an existing row
                    ' only if that row's muid_g is also empty text.
                    If Not IsDBNull(dr.Item("muid_g")) Then
                        sMuid_v = dr.Item("muid_g")
                    Else
                        sMuid_v = ""
                    End If
                Else
                    'here we are linking fields for new table
                    bcontinue = False
                    ' Without a muid_g column in the source, the grid decides which source field
                    ' supplies it; a field set to "none" or left blank counts as unmapped.
                    For Each Dgdrow In DataGridView3.Rows
                        If Dgdrow.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            srcField = Dgdrow.Cells(1).Value.ToString
                            If srcField <> "" And srcField.ToLower <> "none" Then
                                bcontinue = True
                                If Not IsDBNull(dr.Item(srcField)) Then
                                    sMuid_v = dr.Item(srcField)
                                Else
                                    sMuid_v = "" ' can be a sequential id later from source
                                End If
                            End If
                        End If
                    Next
                    ' With no mapping, a fresh GUID is used, so such rows never match an existing
                    ' one and are written only in insert mode.
                    If Not bcontinue Then sMuid_v = Guid.NewGuid.ToString ' can be a sequential id later from source
                End If

                rowIndex = muids.IndexOf(sMuid_v)

                ' Example: with argUpdate True, a muid found at index 3 is processed and an
                ' unknown muid is skipped; with argUpdate False the reverse holds.
                processRow = False
                If rowIndex >= 0 Then
                    If rowIndex >= 0 Then
                        If argUpdate Then processRow = True
                    Else
                        If Not argUpdate Then processRow = True
                    End If
                Else
                    If Not argUpdate Then processRow = True
                End If

                If processRow Then

                    If rowIndex >= 0 Then
                        If rowIndex >= 0 Then
                            ' muidID holds the position from the first query, but dt comes from a
                            ' second query, so the loop below looks the row up again by its muid_g
                            ' and takes the first match; the positional row stays only if no match
                            ' is found.
                            row = dt.Rows(muidID.Item(rowIndex))
                            For Each dr1 In dt.Rows
                                If Not IsDBNull(dr1.Item("muid_g")) AndAlso CStr(dr1.Item("muid_g")) = muids.Item(rowIndex) Then row = dr1 : Exit For
                            Next
                        Else
                            row = dt.Rows.Add
                            row.Item("created") = Date.Now : If DataTableColumnExists(dt, "costfactor") Then row.Item("costfactor") = 1.0
                        End If
                    Else
                        ' New rows get a creation stamp; lastupdated and the flags are set further
                        ' down for both new and updated rows.
                        row = dt.Rows.Add : row.Item("created") = Date.Now
                    End If
                    v1 = 0 : v2 = 0

                    cnt += 1
                    For Each col In dt.Columns 'here we are filling new table with old data
                        ' These four columns are filled by dedicated steps after this loop, so
                        ' grid mappings for them are ignored.
                        Select Case col.Caption.ToLower
                            Case "gsid", "geometry", "geometrytype", "muid_g"
                            Case Else
                                For Each Dgdrow In DataGridView3.Rows
                                    If col.Caption.ToLower = Dgdrow.Cells(0).Value.ToString.ToLower Then
                                        srcField = (Dgdrow.Cells(1).Value.ToString)
                                        If srcField <> "" And srcField.ToLower <> "none" Then ' yes we found linkage

                                            ' A null source value leaves the target cell as it
                                            ' was, which keeps the stored value on update and the
                                            ' column default on insert.
                                            If Not IsDBNull(dr.Item(srcField)) Then
                                                Select Case col.DataType.Name.ToLower
                                                    Case "datetime"
                                                        If IsDate(dr.Item(srcField).ToString) Then
                                                            row.Item(col.Caption) = dr.Item(srcField).ToString
                                                        Else
                                                            ' Text that is not a date but starts with a year
                                                            ' falls back to January 1 of that year; for example
                                                            ' "20150612" gives "2015", which becomes
                                                            ' "01/01/2015". A year of 1900 or less leaves the
                                                            ' cell unset.
                                                            If dr.Item(srcField).ToString.Length >= 4 Then
                                                                Dim sy As String = dr.Item(srcField).ToString.Substring(0, 4)
                                                                If Val(sy) > 1900 Then
                                                                    sy = "01/01/" & sy
                                                                    If IsDate(sy) Then
                                                                        row.Item(col.Caption) = sy
                                                                    End If
                                                                Else
                                                                End If
                                                            End If
                                                        End If
                                                    Case "double", "integer", "int16", "int32"
                                                        ' Val reads the leading number and stops at the
                                                        ' first non-numeric character, so "12.5 ft" stores
                                                        ' 12.5 and "abc" stores 0.
                                                        row.Item(col.Caption) = (Val(dr.Item(srcField)))
                                                    Case Else
                                                        row.Item(col.Caption) = dr.Item(srcField).ToString
                                                        Dim hnum As Integer = 0, street As String = ""
                                                        If useAddress = True Then
                                                            If col.Caption.ToLower = "address" Then
                                                                ' SplitAddress fills hnum and street from the
                                                                ' address text, and both go into gsnum and gsstreet
                                                                ' of the same row.
                                                                SplitAddress(row.Item(col.Caption), hnum, street)
                                                                row.Item("gsnum") = hnum
                                                                row.Item("gsstreet") = street
                                                            End If
                                                        End If
                                                End Select
                                            End If
                                            ' Only the first grid row naming this target column
                                            ' with a linked source field applies it.
                                            Exit For
                                        Else ' uses default from GS_Lutables
                                            ' When no source field is linked, the default text
                                            ' from the third grid column is used with the same
                                            ' type conversions; there is no Exit For here, so a
                                            ' later grid row for the same column can still
                                            ' overwrite it.
                                            If Dgdrow.Cells(2).Value <> "" Then
                                                Select Case col.DataType.Name.ToLower
                                                    Case "datetime"
                                                        If IsDate(Dgdrow.Cells(2).Value.ToString) Then
                                                            row.Item(col.Caption) = Dgdrow.Cells(2).Value.ToString
                                                        Else
                                                            If Dgdrow.Cells(2).Value.ToString.Length >= 4 Then
                                                                Dim sy As String = Dgdrow.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                                If Val(sy) > 1900 Then
                                                                    sy = "01/01/" & sy
                                                                    If IsDate(sy) Then
                                                                        row.Item(col.Caption) = sy
                                                                    End If
                                                                Else
                                                                End If
                                                            End If
                                                        End If
                                                    Case "double", "integer", "int16", "int32"
                                                        row.Item(col.Caption) = (Val(Dgdrow.Cells(2).Value.ToString))
                                                    Case Else
                                                        row.Item(col.Caption) = Dgdrow.Cells(2).Value.ToString
                                                End Select

                                            End If
                                        End If
                                    End If
                                Next
                        End Select

                    Next

                    ' These stamps apply to every processed row, so an update also sets flagactive
                    ' to 1 and flagdelete to 0 on a row that was flagged for deletion.
                    row.Item("lastupdated") = Date.Now
                    row.Item("flagdelete") = 0
                    row.Item("flagactive") = 1
                    row.Item("muid_g") = sMuid_v
                    row.Item("xlong") = dr("x1")
                    row.Item("ylat") = dr("y1")
                    ' A missing coordinate is stored as 0, which marks the row for removal by the
                    ' delete query that runs after line and polygon imports.
                    If IsDBNull(row.Item("xlong")) Then row.Item("xlong") = 0
                    If IsDBNull(row.Item("ylat")) Then row.Item("ylat") = 0

                    ' Points need nothing beyond xlong and ylat; lines and polygons also get text
                    ' geometry, measurements and bounds.
                    Select Case GEtype.ToLower
                        Case "point"
                        Case "polyline", "polygon"
                            ' The source geometry field is turned into a point array, which feeds
                            ' both the text list and the length and area calculations.
                            pnt2ds = nt.ReadGeometry(dr("geometry"))
                            If GEtype = "polygon" Then
                                geoList = toBytes.PointstoList2(pnt2ds, "polygon") : If DataTableColumnExists(dt, "geometry") Then row.Item("geometry") = geoString
                            ElseIf GEtype = "polyline" Then
                                geoList = toBytes.PointstoList2(pnt2ds, "polyline")
                            End If

                            ' Errors in this block are ignored, so a row whose measurements fail
                            ' is still saved without length or area.
                            Try
                                If DataTableColumnExists(row.Table, "geolist") Then row.Item("geolist") = geoList
                                ' CInt rounds the length to a whole number, for example 152.6
                                ' becomes 153; area is stored only for polygons.
                                ft = CInt(MeasureDistanceLL2(pnt2ds))
                                v1 = modGeometry.GetArea2LL2(pnt2ds)
                                row.Item("gslength") = ft
                                If GEtype = "polygon" Then row.Item("gsarea") = v1

                            Catch ex2
                            End Try
                            ' it may not be guaranteed that the input shapefile and the JaldeLix table will have the same column list. Here we're trusting the shapefile to align
                            If DataTableColumnExists(dt, "geometry") Then row.Item("geometry") = dr("geometry")
                            ' The bounding box is copied as stored in the source record and is not
                            ' recomputed from the points.
                            row.Item("minx") = dr("minx") : row.Item("maxx") = dr("maxx") : row.Item("miny") = dr("miny") : row.Item("maxy") = dr("maxy")
                    End Select

                End If ' goto next

            End While

            ' The command builder produces INSERT statements for added rows and UPDATE statements
            ' for changed ones, all sent in this single call.
            adapter.Update(ds, "import")

            ' GEtype holds the type of the last record read, so the follow-up queries run only
            ' when that record was a line or polygon.
            If GEtype = "polyline" Or GEtype = "polygon" Then

                p = New clsWorkFlows

                ' Removes every row whose xlong is 0, including rows saved above with no source
                ' x1.
                sqlq = "Delete " & cboSQL.Text & " where xlong = 0"
                p.RunDeleteQuery(m_ODBC.CS, sqlq)

                ' Builds the spatial geometry value from the text in GEOLIST with SRID 4326 (WGS
                ' 84); MakeValid runs only if this update reports success.
                sqlq = "update " & cboSQL.Text & " set geo = geometry::STGeomFromText(GEOLIST, 4326)"
                If p.UpdateODBCTable(m_ODBC.CS, cboSQL.Text, sqlq) Then
                    sqlq = "update " & cboSQL.Text & " set geo = geo.MakeValid()"
                    p.UpdateODBCTable(m_ODBC.CS, cboSQL.Text, sqlq)
                End If
            End If
        Catch ex30 As Exception
            ' cnt shows how many rows were processed before the error; for example "Error: 42-..."
            ' means the failure came after 42 rows. An error raised before adapter.Update leaves
            ' the table unchanged.
            ListBox1.Items.Add("Error: " & cnt.ToString & "-" & ex30.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub
#End Region


End Class
