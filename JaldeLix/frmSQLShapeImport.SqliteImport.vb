' Imports a SQLite table, or a DataSet handed in by another import, into the SQL Server table
' chosen in cboSQL through ODBC. Depending on argUpdate, it either updates rows whose muid_g
' already exists there or adds rows whose muid_g does not. DataGridView3 supplies each target
' column's source field or constant value. Geometry is read from a wkt_geometry column and turned
' into bounds, a centre point, a length and an area. Every change is held in one DataTable until a
' single adapter Update at the end, after which server-side statements build the spatial column
' and progress or errors go to ListBox1.
Imports System.IO
Imports System.Data.Odbc

Partial Public Class frmSQLShapeImport
    Inherits System.Windows.Forms.Form

    Private Sub UpdateTableSQLITE(argUpdate As Boolean, Optional argFrom As DataSet = Nothing)
        Dim sFile As String = ""
        Dim sSheet As String
        Dim sInsertSQL As String
        Dim sImportPath As String = ""
        Dim itotalrows As Integer
        Dim iRecordCount As Integer
        Dim sExt As String
        Dim sGeomType As String = ""

        sSheet = ""

        ' The source file is the folder in txtShpPath, with a trailing separator ensured by
        ' CheckforSlash, followed by the file name picked in cboShp.
        sImportPath = CheckforSlash(txtShpPath.Text) & cboShp.Text

        sFile = sImportPath

        Dim sPath As String
        Dim sFilename As String

        GetFileName(sImportPath, sPath, sFilename)

        Dim sTable As String = sFilename
        Dim sTables() As String = sTable.Split(".")

        ' The SQLite table name is the file name up to its first dot, so "roads.sqlite" reads
        ' table roads and "my.roads.sqlite" reads table my.
        sSheet = sTables(0)

        Dim bDeleteBeforeLoad As Boolean = False
        bDeleteBeforeLoad = False

        Try

            Dim binReader As BinaryReader
            Dim iStreamSize As Integer
            Dim FileByteArray As [Byte]()
            Dim cmdbuilder As OdbcCommandBuilder
            Dim toBytes As clsToByteArray

            Dim sField As String = ""

            Dim ColmArray(,) As String = Nothing
            Dim iColCount As Integer = -1
            Dim sSQL As String
            Dim sCS As String
            Dim adp As OdbcDataAdapter
            Dim DS As DataSet
            Dim dt As DataTable
            Dim bfromODBC As Boolean = False
            Dim bHasGeo As Boolean = False

            Dim bHasoID As Boolean = False

            Dim sColumnListforInsert As String = ""
            Dim keyfieldlist As New List(Of String)
            Dim keyrowlist As New List(Of Integer)
            Dim ODBC_rowcount As Integer = 0

            sCS = m_ODBC.CS

            Dim sNewKey As String = ""
            sColumnListforInsert = ""

            ' This first read of the whole target table only serves to learn its columns and
            ' collect the existing muid_g keys, and it is released once the keys are listed.
            DS = GetODBCDataSet(m_ODBC.CS, "select * from " & cboSQL.Text, cboSQL.Text)

            ' Builds a select over the target columns except geo and q_geom, so the filled table
            ' and the commands the builder generates never touch those spatial columns; they are
            ' set afterwards by the server-side updates at the end. Seeing q_geom also records
            ' that point geometry can be written.
            sColumnListforInsert = "select "
            For Each dc1 As DataColumn In DS.Tables(0).Columns
                Select Case dc1.Caption.ToLower
                    Case "geo"
                    Case "q_geom"
                        bHasGeo = True
                    Case Else
                        sColumnListforInsert = sColumnListforInsert & dc1.Caption & ", "
                End Select
            Next

            ' Trim drops the trailing space and Trim(",") the trailing comma, turning "select a,
            ' b, " into "select a, b" before the from clause is appended.
            sColumnListforInsert = sColumnListforInsert.Trim
            sColumnListforInsert = sColumnListforInsert.Trim(",")
            sColumnListforInsert = sColumnListforInsert & " from " & cboSQL.Text


            ' Rows with a null muid_g are skipped but still counted, so each stored position stays
            ' the row's index in the full result. The matching row in ODBC_DT is later found by its
            ' muid_g value, so the second select may return the rows in any order.
            For Each dr1 As DataRow In DS.Tables(0).Rows
                If Not IsDBNull(dr1("muid_g")) Then

                    keyfieldlist.Add(dr1("muid_g"))
                    keyrowlist.Add(ODBC_rowcount)

                End If
                ODBC_rowcount += 1
            Next
            DS = Nothing

            ' Fill opens and closes the adapter's connection itself, so no explicit Open is needed
            ' here.
            adp = New OdbcDataAdapter(sColumnListforInsert, New System.Data.Odbc.OdbcConnection(sCS))

            Dim dsODBC As New DataSet

            adp.Fill(dsODBC, "import")
            ' The builder derives the insert and update commands that adp.Update runs from this
            ' select, and the brackets quote column names in that generated SQL.
            cmdbuilder = New OdbcCommandBuilder(adp)
            cmdbuilder.QuotePrefix = "["
            cmdbuilder.QuoteSuffix = "]"

            Dim oClsNetwork As New clsNetwork

            'Set datatable from 1st table
            Dim ODBC_DT As DataTable
            ODBC_DT = dsODBC.Tables(0)

            If Not ODBC_DT Is Nothing Then
                ListBox1.Items.Add(cboSQL.Text & " Opened for update")
            End If
            Dim iMaxRecordCountPerBlock As Integer = 5000
            itotalrows = 0
            toBytes = New clsToByteArray
            Dim resolveNeeded As Boolean = False
            Dim validateOID As Boolean = True

            Dim b_HasAddress As Boolean = True
            'Import SQLite to DataTable based on schema
            Dim bFirstPass As Boolean = True
            Dim DSFrom As New DataSet

            ' A shapefile import (UpdateTable) passes its rows in the same layout.
            If argFrom Is Nothing Then
                DSFrom = GetSQLite(sImportPath, "select * from [" & sSheet & "]", sSheet)
            Else
                DSFrom = argFrom
            End If

            Dim s_geometrytype = ""

            ' The geometry kind is chosen once from the first row's WKT and then applied to every
            ' row: the text before the first "(" is lower-cased with spaces removed, so
            ' "MULTIPOLYGON Z ((...))" becomes "multipolygonz" and maps to polygon. Without a
            ' wkt_geometry column the kind stays blank and no geometry is written. An empty source
            ' table makes Rows(0) throw, which ends the import through the outer handler.
            If DataTableColumnExists(DSFrom.Tables(0), "wkt_geometry") = True Then
                Dim sWKT As String = DSFrom.Tables(0).Rows(0)("wkt_geometry")
                Dim sWKTSplit() As String = sWKT.Split("(")
                Select Case sWKTSplit(0).ToLower.Trim.Replace(" ", "")
                    Case "point", "pointz"
                        s_geometrytype = "point"
                    Case "multipoint", "multipointz"
                        s_geometrytype = "point"
                    Case "linestring", "linestringz"
                        s_geometrytype = "polyline"
                    Case "multilinestring", "multilinestringz"
                        s_geometrytype = "polyline"
                    Case "polygon", "polygonz"
                        s_geometrytype = "polygon"
                    Case "multipolygon", "multipolygonz"
                        s_geometrytype = "polygon"
                End Select
            End If

            ' Source rows are read forward once through a DataTableReader and written into ODBC_DT
            ' by column name.
            Dim m_drreader As DataTableReader = DSFrom.Tables(0).CreateDataReader
            ListBox1.Items.Add("Data Reader Created")
            Dim bWriteRow As Boolean

            Dim bHasMUID_My_Field As Boolean = False
            bHasMUID_My_Field = DataTableColumnExists(m_drreader.GetSchemaTable, "muid_g")

            ' Sets the flag when any source column is named muid_g in any letter case, so the key
            ' is then read straight from the source rather than through the grid mapping.
            For i = 0 To m_drreader.FieldCount - 1
                If m_drreader.GetName(i).ToLower = "muid_g" Then
                    bHasMUID_My_Field = True
                End If
            Next

            ' Address splitting is done only when the target has all three of address, gsnum and
            ' gsstreet.
            If DataTableColumnExists(ODBC_DT, "address") = False Then b_HasAddress = False
            If DataTableColumnExists(ODBC_DT, "gsnum") = False Then b_HasAddress = False
            If DataTableColumnExists(ODBC_DT, "gsstreet") = False Then b_HasAddress = False


            Dim cellMUID As String = ""
            Dim bHascellMUID As Boolean = False

            While m_drreader.Read
                bWriteRow = False
                cellMUID = ""
                Dim sMUID_G As String = ""
                Dim s_geom_testtype As String


                Try
                    s_geom_testtype = s_geometrytype
                Catch ex As Exception
                    s_geom_testtype = "point"
                End Try

                ' The row key comes from the source muid_g column when there is one, and a null
                ' there gives an empty key.
                If bHasMUID_My_Field = True Then
                    If Not IsDBNull(m_drreader("muid_g")) Then
                        sMUID_G = m_drreader("muid_g")
                    Else
                        sMUID_G = ""
                    End If
                Else

                    ' Otherwise the grid row whose target is muid_g names the source column
                    ' holding the key, with blank or "none" meaning no mapping; if several grid
                    ' rows name muid_g, the last valid one wins.
                    bHascellMUID = False
                    For Each row_grid As DataGridViewRow In DataGridView3.Rows
                        If row_grid.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            'this is on the list. is field not none?
                            cellMUID = row_grid.Cells(1).Value.ToString
                            If cellMUID <> "" And cellMUID.ToLower <> "none" Then
                                'This field exists just use
                                bHascellMUID = True
                                If Not IsDBNull(m_drreader(cellMUID)) Then
                                    sMUID_G = m_drreader(cellMUID)
                                Else
                                    sMUID_G = ""

                                End If
                            End If
                        End If
                    Next

                    ' A fresh GUID never matches an existing key, so with no key source an update
                    ' run writes nothing and an insert run adds every row.
                    If Not bHascellMUID Then

                        'No field, so create a key
                        Dim myuid As Guid = Guid.NewGuid()
                        sMUID_G = myuid.ToString

                    End If
                End If



                Dim iKeyPositioninODBC As Integer

                ' IndexOf compares the key with the target's non-null muid_g values as text, and
                ' -1 means the key is new. An empty key matches only if a target row holds an
                ' empty string.
                iKeyPositioninODBC = keyfieldlist.IndexOf(sMUID_G)

                ' If the muid_g is in the table create brow
                If iKeyPositioninODBC >= 0 Then
                    If iKeyPositioninODBC >= 0 Then
                        If argUpdate = True Then bWriteRow = True
                    Else
                        If argUpdate = False Then bWriteRow = True
                    End If
                Else
                    If argUpdate = False Then bWriteRow = True
                End If

                ' With argUpdate True only rows whose key already exists are written, and with
                ' False only rows whose key is absent: if the target holds keys A and B and the
                ' source has A and C, an update run changes A and an insert run adds C.
                If bWriteRow = True Then

                    Dim gRow As DataRow

                    ' An existing key is mapped to its row in ODBC_DT, so the change becomes a
                    ' modified row that adp.Update sends as an update.
                    If iKeyPositioninODBC >= 0 Then
                        If iKeyPositioninODBC >= 0 Then
                            gRow = Nothing
                            For Each drKey As DataRow In ODBC_DT.Rows
                                If Not IsDBNull(drKey("muid_g")) AndAlso drKey("muid_g").ToString = sMUID_G Then
                                    gRow = drKey
                                    Exit For
                                End If
                            Next
                        Else
                            gRow = ODBC_DT.Rows.Add()
                            gRow("created") = Date.Now
                            If DataTableColumnExists(ODBC_DT, "costfactor") = True Then gRow("costfactor") = 1.0
                        End If
                    Else
                        'Add New
                        gRow = ODBC_DT.Rows.Add

                        ' A row added here is in the Added state, so adp.Update inserts it; only
                        ' new rows get a created time.
                        gRow("created") = Date.Now

                    End If


                    Dim geo_orig_minx As Double
                    Dim geo_orig_miny As Double

                    ' Counts written rows, and this count is what the error message reports if the
                    ' import stops partway.
                    itotalrows = itotalrows + 1

                    Dim bisaddressfield As Boolean = False

                    ' Each target column is filled from its DataGridView3 row, where cell 0 is the
                    ' target name matched case-insensitively, cell 1 the source field or "none",
                    ' and cell 2 a constant used when no source field is mapped. Key, id and
                    ' geometry columns are skipped because they are set separately below.
                    For Each dc1 As DataColumn In ODBC_DT.Columns
                        Select Case dc1.Caption.ToLower
                            Case "gsid", "geometry", "geometrytype"
                            Case "muid_g", "ogc_fid"
                            Case "wkt_geometry"
                                'Do Nothing
                            Case Else
                                Dim bFound As Boolean = False
                                ' Advance to initialising a field
                                For Each row_grid As DataGridViewRow In DataGridView3.Rows
                                    If dc1.Caption.ToLower = row_grid.Cells(0).Value.ToString.ToLower Then
                                        Dim sourcefield As String = row_grid.Cells(1).Value.ToString
                                        ' A mapped source field always ends the grid search
                                        ' through Exit For, so the constant in cell 2 is ignored
                                        ' for that column even when the source value is null,
                                        ' which leaves the column unchanged.
                                        If sourcefield.ToLower <> "none" Then
                                            Dim sdatatype As String
                                            If Not IsDBNull(m_drreader(sourcefield)) Then
                                                sdatatype = dc1.DataType.Name.ToLower
                                                Select Case sdatatype
                                                    ' A date the parser rejects falls back to January 1
                                                    ' of its first four characters when they read as a
                                                    ' year after 1900, so "1998 approx" becomes
                                                    ' "01/01/1998", which reads the same whether the
                                                    ' culture puts day or month first; anything else
                                                    ' leaves the column unset.
                                                    Case "datetime"
                                                        'Test if date
                                                        If IsDate(m_drreader(sourcefield).ToString()) = True Then
                                                            gRow(dc1.Caption) = m_drreader(sourcefield).ToString()
                                                        Else
                                                            If m_drreader(sourcefield).ToString.Length >= 4 Then
                                                                Dim sYear As String = m_drreader(sourcefield).ToString.Substring(0, 4)

                                                                If Val(sYear) > 1900 Then
                                                                    sYear = "01/01/" & sYear
                                                                    If IsDate(sYear) = True Then
                                                                        gRow(dc1.Caption) = sYear
                                                                    End If
                                                                Else
                                                                    'Incorrect date
                                                                End If
                                                            Else
                                                                'Incorrect date 
                                                            End If
                                                        End If
                                                    ' Val takes the leading numeric part and gives 0
                                                    ' when there is none, so "12.5 m" stores 12.5 and
                                                    ' "n/a" stores 0. Type names such as Int64 or
                                                    ' Decimal don't match here and take the text branch.
                                                    Case "double", "integer", "int16", "int32"
                                                        gRow(dc1.Caption) = (Val(m_drreader(sourcefield)))
                                                    Case Else
                                                        'Text Value
                                                        gRow(dc1.Caption) = m_drreader(sourcefield).ToString()
                                                        'Create Address Copy
                                                        Dim gsnum As Integer = 0
                                                        Dim gsstreet As String = ""
                                                        ' Writing the address column also fills gsnum and
                                                        ' gsstreet with the number and street that
                                                        ' SplitAddress returns for the same text; constants
                                                        ' from cell 2 don't trigger this.
                                                        If b_HasAddress = True Then
                                                            If dc1.Caption.ToLower = "address" Then

                                                                SplitAddress(gRow(dc1.Caption), gsnum, gsstreet)
                                                                gRow("gsnum") = gsnum
                                                                gRow("gsstreet") = gsstreet

                                                            End If
                                                        End If
                                                End Select
                                            End If
                                            Exit For
                                        End If
                                        ' Reached only when the source field is "none"; a
                                        ' non-empty cell 2 is then converted by the same date,
                                        ' number and text rules as source values.
                                        If row_grid.Cells(2).Value <> "" Then
                                            'Add value
                                            Dim sdatatype As String
                                            sdatatype = dc1.DataType.Name.ToLower
                                            Select Case sdatatype
                                                Case "datetime"
                                                    'Test if date
                                                    If IsDate(row_grid.Cells(2).Value.ToString()) = True Then
                                                        gRow(dc1.Caption) = row_grid.Cells(2).Value.ToString()
                                                    Else
                                                        If row_grid.Cells(2).Value.ToString.Length >= 4 Then
                                                            Dim sYear As String = row_grid.Cells(2).Value.ToString.ToString.Substring(0, 4)

                                                            If Val(sYear) > 1900 Then
                                                                sYear = "01/01/" & sYear
                                                                If IsDate(sYear) = True Then
                                                                    gRow(dc1.Caption) = sYear
                                                                End If
                                                            Else
                                                                'Incorrect date
                                                            End If
                                                        Else
                                                            'Incorrect date 
                                                        End If
                                                    End If
                                                Case "double", "integer", "int16", "int32"
                                                    gRow(dc1.Caption) = (Val(row_grid.Cells(2).Value.ToString()))
                                                Case Else
                                                    'Text Value
                                                    gRow(dc1.Caption) = row_grid.Cells(2).Value.ToString()

                                            End Select
                                        End If
                                    End If
                                Next

                        End Select
                    Next

                    ' These bookkeeping columns are set on every written row, so the target must
                    ' have lastupdated, flagdelete, flagactive, muid_g, xlong, ylat and the bounds
                    ' columns; a missing one throws before adp.Update, and then no row from this
                    ' run is saved.
                    gRow("lastupdated") = Date.Now
                    gRow("flagdelete") = 0
                    gRow("flagactive") = 1
                    gRow("muid_g") = sMUID_G

                    ' The coordinates start at 0 and only the geometry branch below replaces them,
                    ' so a row whose kind is blank keeps 0 and 0.
                    gRow("xlong") = 0
                    gRow("ylat") = 0

                    If IsDBNull(gRow("xlong")) Then gRow("xlong") = 0
                    If IsDBNull(gRow("ylat")) Then gRow("ylat") = 0

                    Select Case s_geom_testtype.ToLower
                        Case "point"

                            ' A point's bounds collapse to the point itself, so minx equals maxx
                            ' and miny equals maxy.
                            Dim sGEOLIST As String = m_drreader("wkt_geometry")
                            Dim pntGeo As PNT2D = GeoListtoPNT2d(sGEOLIST)

                            If DataTableColumnExists(gRow.Table, "geolist") Then
                                gRow("geolist") = sGEOLIST
                            End If

                            gRow("xlong") = pntGeo.X
                            gRow("ylat") = pntGeo.Y
                            gRow("minx") = pntGeo.X
                            gRow("maxx") = pntGeo.X
                            gRow("miny") = pntGeo.Y
                            gRow("maxy") = pntGeo.Y

                        Case "polyline", "polygon"

                            Dim sGEOM As String = m_drreader("wkt_geometry")
                            Dim GeoListPolygon() As PNT2D
                            Dim bForceToCentroid As Boolean = False
                            Dim sBoundsGeoList As String
                            ' Multilinestring and multipolygon text is parsed into one point array
                            ' and rebuilt by GetGeomList, so geolist stores that rebuilt text for
                            ' those kinds and the original WKT for linestring and polygon.
                            If sGEOM.ToLower.StartsWith("multilinestring") = True Then
                                GeoListPolygon = GeoListtoPolygon(sGEOM)
                                sGEOM = GetGeomList("polyline", GeoListPolygon)
                            Else
                                If sGEOM.ToLower.StartsWith("linestring") = True Then
                                    GeoListPolygon = GeoListtoPolyline(sGEOM)
                                Else
                                    If sGEOM.ToLower.StartsWith("polygon") = True Then
                                        GeoListPolygon = GeoListtoPolygon(sGEOM)
                                    Else
                                        If sGEOM.ToLower.StartsWith("multipolygon") = True Then
                                            GeoListPolygon = GeoListtoMultipolygon(sGEOM)
                                            sGEOM = GetGeomList("polygon", GeoListPolygon)
                                        End If
                                    End If
                                End If
                            End If


                            ' The bounds are the smallest and largest X and Y over all parsed
                            ' points.
                            Dim PNTMax As PNT2D = toBytes.GetMaxXY(GeoListPolygon)
                            Dim PNTMin As PNT2D = toBytes.GetMinXY(GeoListPolygon)

                            gRow("minx") = PNTMin.X
                            gRow("maxx") = PNTMax.X
                            gRow("miny") = PNTMin.Y
                            gRow("maxy") = PNTMax.Y
                            ' Polygons take their centroid as xlong and ylat and polylines their
                            ' midpoint, while the geometry column holds the point list as produced
                            ' by PointstoXML2.
                            If s_geom_testtype = "polygon" Then
                                Dim sBound As String = toBytes.PointstoXML2(GeoListPolygon, "polygon").ToString()
                                gRow("geometry") = sBound
                                Dim pntMidPoint As PNT2D = FindCentroid2(GeoListPolygon)
                                gRow("xlong") = pntMidPoint.X
                                gRow("ylat") = pntMidPoint.Y
                            Else
                                If s_geom_testtype = "polyline" Then
                                    Dim sBound As String = toBytes.PointstoXML2(GeoListPolygon, "polyline").ToString()

                                    gRow("geometry") = sBound

                                    Dim pntMidPoint As PNT2D = GetMidPointofPolyline2(GeoListPolygon)
                                    gRow("xlong") = pntMidPoint.X
                                    gRow("ylat") = pntMidPoint.Y
                                End If
                            End If

                            ' A failure while measuring leaves geolist, gslength or gsarea unset
                            ' for this row but keeps the row; area is stored only for polygons.
                            Try

                                If DataTableColumnExists(gRow.Table, "geolist") Then
                                    gRow("geolist") = sGEOM
                                End If

                                Dim m_dist As Integer = MeasureDistanceLL2(GeoListPolygon)
                                Dim m_area As Double = GetArea2LL2(GeoListPolygon)

                                gRow("gslength") = m_dist
                                If s_geom_testtype = "polygon" Then
                                    gRow("gsarea") = m_area

                                End If
                            Catch ex As Exception
                            End Try
                    End Select


                End If


            End While

            ' One Update sends every added and modified row in ODBC_DT to the server, so rows are
            ' saved only after the whole source has been read.
            adp.Update(dsODBC, "import")


            ' For lines and polygons, rows whose xlong is 0 are deleted from the whole target
            ' table, then geo is rebuilt from the geolist text with SRID 4326; MakeValid runs only
            ' when that rebuild reports success.
            If s_geometrytype = "polyline" Or s_geometrytype = "polygon" Then
                Dim sworkflow As New clsWorkFlows

                Dim sSQLdelete As String

                sSQLdelete = "Delete " & cboSQL.Text & " where xlong = 0"

                sworkflow.RunDeleteQuery(m_ODBC.CS, sSQLdelete)

                sSQLdelete = "update " & cboSQL.Text & " set geo = geometry::STGeomFromText(GEOLIST, 4326)"

                Dim bHasupdated As Boolean

                bHasupdated = sworkflow.UpdateODBCTable(m_ODBC.CS, cboSQL.Text, sSQLdelete)

                If bHasupdated = True Then

                    sSQLdelete = "update " & cboSQL.Text & " set geo = geo.MakeValid()"

                    sworkflow.UpdateODBCTable(m_ODBC.CS, cboSQL.Text, sSQLdelete)

                End If
            Else
                ' For points the same delete runs and q_geom is built with XLong as X and YLat as
                ' Y, but only when the target has a q_geom column.
                If s_geometrytype = "point" Then
                    If bHasGeo = True Then
                        Dim sworkflow As New clsWorkFlows

                        Dim sSQLdelete As String

                        sSQLdelete = "Delete " & cboSQL.Text & " where xlong = 0"

                        sworkflow.RunDeleteQuery(m_ODBC.CS, sSQLdelete)

                        sSQLdelete = "update " & cboSQL.Text & " set q_geom = geometry::Point(XLong, YLat, 4326)"

                        Dim bHasupdated As Boolean

                        bHasupdated = sworkflow.UpdateODBCTable(m_ODBC.CS, cboSQL.Text, sSQLdelete)

                        If bHasupdated = True Then

                            sSQLdelete = "update " & cboSQL.Text & " set q_geom = q_geom.MakeValid()"

                            sworkflow.UpdateODBCTable(m_ODBC.CS, cboSQL.Text, sSQLdelete)

                        End If
                    End If


                End If
            End If


        Catch ex As Exception
            ' The message gives the number of rows written into the table before the failure,
            ' although none of them reach the server when the failure came before adp.Update.
            ListBox1.Items.Add("Error: " & itotalrows.ToString & "-" & ex.Message)
            ListBox1.Items.Add("FAILED")

        End Try
    End Sub


End Class
