' Imports rows of a GIS layer into the ODBC table named in cboSQL, matching each incoming row to
' an existing one by its muid_g value. UpdateTablePOSTGIS collects the target's muid_g values and
' row positions, fills an updatable DataSet, and reads the PostGIS layer named in cboShp with its
' geometry as WKT. For each row it copies attributes as DataGridView3 maps them, and derives a
' bounding box, a location point, geometry XML, length and area. It then saves everything with one
' adapter Update and builds the geo column in SQL. UpdateTable instead loads a shapefile through
' ReadShapeFile and hands the resulting DataSet to UpdateTableSQLITE. The other helpers run one
' statement against a table or split an address, and every method reports failures to ListBox1
' instead of throwing.
Partial Public Class frmSQLShapeImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Deletes every row of argTable with one statement on its own connection, returning True on
    ''' success or False after logging the message to ListBox1. The adapter only holds the command
    ''' and is never filled. argTable is pasted verbatim into the SQL, so it must be a usable table
    ''' name as written.
    ''' </summary>
    Private Function ClearODBCTable(ByVal argConnString As String, ByVal argTable As String) As Boolean
        Dim adapter As New Odbc.OdbcDataAdapter
        Dim conn As New Odbc.OdbcConnection(argConnString)

        Try
            conn.Open()

            adapter.DeleteCommand = conn.CreateCommand
            adapter.DeleteCommand.CommandText = "delete from " & argTable
            adapter.DeleteCommand.ExecuteNonQuery()

            ' On success the connection is closed and disposed here; on failure only Dispose runs
            ' in the handler, which also closes an open OdbcConnection.
            conn.Close()
            conn.Dispose()
        Catch ex As Exception
            ListBox1.Items.Add("Clear Error: " & ex.Message)
            conn.Dispose()
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Follows the same open, execute, dispose pattern as ClearODBCTable, but sets flagimport to 0
    ''' on every row. A table without that column fails and is logged with the same "Clear Error:"
    ''' prefix, returning False.
    ''' </summary>
    Private Function ClearFlagImport(ByVal argConnString As String, ByVal argTable As String) As Boolean
        Dim adapter As New Odbc.OdbcDataAdapter
        Dim conn As New Odbc.OdbcConnection(argConnString)

        Try
            conn.Open()

            adapter.UpdateCommand = conn.CreateCommand
            adapter.UpdateCommand.CommandText = "update " & argTable & " set flagimport = 0"
            adapter.UpdateCommand.ExecuteNonQuery()

            conn.Close()
            conn.Dispose()
        Catch ex As Exception
            ListBox1.Items.Add("Clear Error: " & ex.Message)
            conn.Dispose()
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Splits an address at single spaces into a leading house number and the street text after it.
    ''' Example: "123 Main St Suite 4" gives retNum 123 and retStreet "Main St". Input with one
    ''' token, or whose first token has no positive numeric value, comes back as retNum 0 with the
    ''' whole address as the street. Any exception is swallowed, leaving the caller's ByRef
    ''' variables unchanged.
    ''' </summary>
    Private Sub SplitAddress(ByVal argAddress As String, ByRef retNum As Integer, ByRef retStreet As String)
        Dim argsplit() As String
        Dim tmpStr As String
        Dim tmpLCstr As String

        Dim strStreet As String
        Dim iX As Integer

        Try
            argsplit = argAddress.Split(" "c)
            If argsplit.Length > 1 Then
                ' Val reads only the leading numeric part, so "12A Elm" yields 12, while "Main St"
                ' yields 0 and is kept whole.
                If Val(argsplit(0)) > 0 Then
                    retNum = CInt(Val(argsplit(0)))
                    strStreet = ""

                    ' Walks the tokens after the number and stops at the first unit or permit
                    ' marker: a token containing '#', one starting with suite, apt or bld in any
                    ' case, or one of the listed upper-case words. Example: "45 Oak Ave #2" gives
                    ' "Oak Ave".
                    For iX = 1 To argsplit.Length - 1
                        tmpStr = argsplit(iX)
                        tmpLCstr = tmpStr.ToLower

                        If Not tmpStr.Contains("#") Then
                            If tmpLCstr.StartsWith("suite") Or tmpLCstr.StartsWith("apt") Or tmpLCstr.StartsWith("bld") Then
                                Exit For
                            End If

                            ' This check compares the original token, not the lower-cased one, so
                            ' "fire" or "Pool" is kept as part of the street.
                            Select Case tmpStr
                                Case "FIRE", "SPKLR", "POOL", "ADDTL", "NEW"
                                    Exit For
                            End Select

                            strStreet = strStreet & tmpStr & " "
                        Else
                            Exit For
                        End If
                    Next

                    ' Removes the trailing space added by the loop. If the very first street token
                    ' is a stop marker, retStreet becomes "".
                    strStreet = strStreet.Trim
                    retStreet = strStreet
                Else
                    retNum = 0
                    retStreet = argAddress
                End If ' 2nd piece of data
            Else
                retNum = 0
                retStreet = argAddress
            End If ' 1st piece of data
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Imports the shapefile that ConnectSHP copied to _temp\temp.shp into the table in cboSQL, the
    ''' same way UpdateTableSQLITE imports a SQLite layer.
    ''' </summary>
    Private Sub UpdateTable(ByVal argUpdate As Boolean)
        Try
            ' The whole shapefile is read into memory before UpdateTableSQLITE runs. A failure in
            ' either step lands here and is logged followed by FAILED.
            UpdateTableSQLITE(argUpdate, ReadShapeFile(g_RootData & "\_temp\temp.shp"))
        Catch ex As Exception
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub

    ''' <summary>
    ''' A shapefile (.shp with its .dbf) as a table: one column per dBase field, and wkt_geometry,
    ''' the shape as WKT in the file's coordinates, as a SQLite layer holds it.
    ''' </summary>
    Private Function ReadShapeFile(ByVal argShp As String) As DataSet
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("temp")
        ' The Using block closes the shapefile once every record has been read, so the returned
        ' DataSet holds copied values only.
        Using shp = NetTopologySuite.IO.Esri.Shapefile.OpenRead(argShp)
            ' Maps dBase types: Character becomes String with the field length as MaxLength, Date
            ' becomes Date, and Logical becomes Boolean. Every other type, including numeric ones,
            ' becomes Double.
            For Each fld In shp.Fields
                Select Case fld.FieldType
                    Case NetTopologySuite.IO.Esri.Dbf.DbfType.Character
                        dt.Columns.Add(fld.Name, GetType(String)).MaxLength = fld.Length
                    Case NetTopologySuite.IO.Esri.Dbf.DbfType.Date
                        dt.Columns.Add(fld.Name, GetType(Date))
                    Case NetTopologySuite.IO.Esri.Dbf.DbfType.Logical
                        dt.Columns.Add(fld.Name, GetType(Boolean))
                    Case Else
                        dt.Columns.Add(fld.Name, GetType(Double))
                End Select
            Next
            ' Added after the dBase fields, so no dBase field may already be named wkt_geometry,
            ' since Columns.Add rejects duplicate names.
            dt.Columns.Add("wkt_geometry", GetType(String))
            While shp.Read()
                Dim dr As DataRow = dt.NewRow
                For Each fld In shp.Fields
                    ' Null field values are skipped, so those cells stay DBNull.
                    If Not fld.Value Is Nothing Then dr(fld.Name) = fld.Value
                Next
                dr("wkt_geometry") = shp.Geometry.AsText()
                dt.Rows.Add(dr)
            End While
        End Using
        Return ds
    End Function

    ''' <summary>
    ''' Writes PostGIS layer rows into the cboSQL table. With argUpdate True, only rows whose muid_g
    ''' already exists in the target are written, updating that row in place. With argUpdate False,
    ''' only rows whose muid_g is not found are written, as new rows. All changes collect in
    ''' dsimport and reach the database in the single Update call after the loop.
    ''' </summary>
    Private Sub UpdateTablePOSTGIS(ByVal argUpdate As Boolean)
        Dim i As Integer
        Dim tmpFullFilename As String = ""
        Dim baseDir As String = ""
        Dim tmpGeoType As String = ""
        Dim tmpFile As String = ""
        Dim tmpName As String
        Dim tmpExt As String
        tmpFullFilename = tmpFile
        Call GetFileName(tmpFile, tmpName, tmpExt)

        Dim tmpType As String
        Dim bolSplitAddress As Boolean
        Dim intReccnt As Integer
        Dim myreader As System.IO.BinaryReader
        Dim cmdbldr As Odbc.OdbcCommandBuilder
        Dim MyToByteArray As clsToByteArray
        Dim connString As String
        Dim odbcAdapter As Odbc.OdbcDataAdapter
        Dim ds, dsimport, dspk As DataSet, dtab As DataTable
        Dim bolWrite As Boolean, bolMuidMapped As Boolean
        Dim tmpIDX As Integer
        Dim colMUID As List(Of String)
        Dim idx As Integer
        Dim strMUID As String
        Dim bolHasMuid As Boolean
        Dim netx As Integer, neti As Integer, netj As Integer, netk As Integer
        Dim mynetwork As clsNetwork
        Dim tmpPT As PNT2D
        Dim tmpPNTS() As PNT2D
        Dim tmpPTS() As PNT2D
        Dim drx As DataRow
        Dim rowIDX As List(Of Integer)
        Dim tmpDistance As Double
        Dim strImportTable As String
        Dim tmpINT As Integer
        Dim tmpFLD As String
        Dim tmpAREA, tmpMIN, tmpMAX, tmpDBL, tmpMINY, tmpMAXY As Double
        Dim tmrx As DataColumn
        Dim tmr As DataRow
        Dim tmpGeometryType As String
        Dim varSplit() As String
        Dim ky As DataGridViewRow
        Dim tmpMaxXY As PNT2D
        Dim tmpCOLFLD As String
        Dim tmpMinXY As PNT2D
        Dim colx As DataColumn
        Dim dxy As DataGridViewRow
        Dim tmpSTR As String
        Dim tmpNUM As Integer
        Dim tmpSTREET, tmpSTR1 As String
        Dim tmpGeoList As String
        Dim tmpAREA2, tmpLENGTH As Double
        Dim tmpXMLXY As String
        Dim wfTools As clsWorkFlows
        Dim tmpSTMT As String

        Try
            Dim tmpObj As Object = Nothing
            connString = m_ODBC.CS
            strImportTable = ""
            ' Every target row is read only to learn the column list and the muid_g values. dspk
            ' is dropped once these are collected.
            dspk = GetODBCDataSet(connString, "select * from " & cboSQL.Text, cboSQL.Text)
            strImportTable = "select "

            Dim tmpATR As String
            ' Builds "select col1, col2 from table", leaving out any column captioned geo in any
            ' case, so the adapter and command builder never touch it; it is filled later by SQL.
            ' Example: columns muid_g, geo and address give "select muid_g, address from T".
            For Each tmrx In dspk.Tables(0).Columns
                tmpATR = tmrx.Caption.ToLower
                If tmpATR = "geo" Then
                Else
                    strImportTable = strImportTable & tmrx.Caption & ", "
                End If
            Next

            ' The first Trim removes the trailing space so that Trim(","c) can then strip the
            ' trailing comma.
            strImportTable = strImportTable.Trim
            strImportTable = strImportTable.Trim(","c)
            strImportTable = strImportTable & " from " & cboSQL.Text

            colMUID = New List(Of String)
            rowIDX = New List(Of Integer)
            tmpIDX = 0
            ' colMUID and rowIDX are parallel lists: colMUID(k) is a muid_g value and rowIDX(k) is
            ' its row position in dspk. Rows with a null muid_g are skipped but still advance
            ' tmpIDX. The positions are later used to index dtab, so both queries must return rows
            ' in the same order. With duplicate muid_g values, IndexOf finds only the first row.
            For Each tmr In dspk.Tables(0).Rows
                If Not IsDBNull(tmr("muid_g")) Then
                    colMUID.Add(tmr("muid_g"))
                    rowIDX.Add(tmpIDX)
                End If
                tmpIDX = tmpIDX + 1
            Next
            dspk = Nothing

            ' Fill opens and closes the adapter's connection itself, so no explicit Open is needed
            ' here.
            odbcAdapter = New Odbc.OdbcDataAdapter(strImportTable, New Odbc.OdbcConnection(connString))
            dsimport = New DataSet
            odbcAdapter.Fill(dsimport, "import")
            ' The command builder generates the insert and update statements used by
            ' odbcAdapter.Update below. The square-bracket quoting lets column names that are
            ' reserved words still work.
            cmdbldr = New Odbc.OdbcCommandBuilder(odbcAdapter)
            cmdbldr.QuotePrefix = "["
            cmdbldr.QuoteSuffix = "]"
            mynetwork = New clsNetwork
            dtab = dsimport.Tables(0)
            If Not dtab Is Nothing Then ListBox1.Items.Add(cboSQL.Text & " Opened for update")

            intReccnt = 5000
            MyToByteArray = New clsToByteArray
            bolHasMuid = False
            bolSplitAddress = True

            ds = New DataSet
            ' Reads every column of the layer plus its geom column reprojected by ST_Transform to
            ' SRID 4269 and returned as WKT in wkt_geometry. The layer must have a column named
            ' geom.
            ds = GetODBCDataSet(g_PostGIS, "select *, ST_AsText(ST_Transform(geom,4269)) as wkt_geometry from " & cboShp.Text, cboShp.Text)

            ' The geometry kind is decided once from the first row's WKT, using the text before
            ' the first '(' with spaces removed and lower-cased. Example: "MULTIPOLYGON Z ((("
            ' gives "multipolygonz", which maps to polygon. An empty layer makes Rows(0) throw,
            ' and the outer handler logs it. An unlisted type leaves tmpGeoType empty, so no
            ' geometry fields are set.
            If DataTableColumnExists(ds.Tables(0), "wkt_geometry") Then
                tmpGeometryType = ds.Tables(0).Rows(0)("wkt_geometry")
                varSplit = tmpGeometryType.Split("("c)
                Select Case varSplit(0).ToLower.Trim.Replace(" ", "")
                    Case "point", "pointz", "multipoint", "multipointz"
                        tmpGeoType = "point"
                    Case "linestring", "linestringz", "multilinestring", "multilinestringz"
                        tmpGeoType = "polyline"
                    Case "polygon", "polygonz", "multipolygon", "multipolygonz"
                        tmpGeoType = "polygon"
                End Select
            End If

            Dim drxx As DataTableReader = ds.Tables(0).CreateDataReader()
            ListBox1.Items.Add("Data Reader Created")
            bolWrite = False
            bolHasMuid = DataTableColumnExists(drxx.GetSchemaTable, "muid_g")

            ' Sets bolHasMuid when any layer field is named muid_g in any case, so the layer's own
            ' key is used in preference to the grid mapping.
            For tmpIDX = 0 To drxx.FieldCount - 1
                If drxx.GetName(tmpIDX).ToLower = "muid_g" Then bolHasMuid = True
            Next

            ' Addresses are split only when the target has all three columns: address, gsnum and
            ' gsstreet.
            If Not DataTableColumnExists(dtab, "address") Then bolSplitAddress = False
            If Not DataTableColumnExists(dtab, "gsnum") Then bolSplitAddress = False
            If Not DataTableColumnExists(dtab, "gsstreet") Then bolSplitAddress = False

            tmpFLD = ""
            bolMuidMapped = False

            While drxx.Read
                bolWrite = False
                tmpFLD = ""
                strMUID = ""

                Try
                    tmpType = tmpGeoType
                Catch tmpEx As Exception
                    tmpType = "point"
                End Try

                ' Picks the match key in this order: the layer's muid_g value, then the source
                ' field mapped to muid_g in DataGridView3, then a fresh Guid. A fresh Guid never
                ' matches colMUID, so such rows are written only when argUpdate is False.
                If bolHasMuid Then
                    If Not IsDBNull(drxx("muid_g")) Then
                        strMUID = drxx("muid_g")
                    Else
                        strMUID = ""
                    End If
                Else
                    bolMuidMapped = False
                    ' In DataGridView3, cell 0 holds the target column name and cell 1 the source
                    ' field, with "none" meaning unmapped. If several grid rows map muid_g, the
                    ' last one wins.
                    For Each ky In DataGridView3.Rows
                        If ky.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            tmpFLD = ky.Cells(1).Value.ToString
                            If tmpFLD <> "" And tmpFLD.ToLower <> "none" Then
                                bolMuidMapped = True
                                If Not IsDBNull(drxx(tmpFLD)) Then
                                    strMUID = drxx(tmpFLD)
                                Else
                                    strMUID = ""
                                End If
                            End If
                        End If
                    Next
                    If bolMuidMapped = False Then
                        Dim myUID As Guid = Guid.NewGuid()
                        strMUID = myUID.ToString
                    End If
                End If

                ' IndexOf uses an exact, case-sensitive string comparison against the target's
                ' muid_g values.
                idx = colMUID.IndexOf(strMUID)
                If idx >= 0 Then
                    If idx >= 0 Then
                        If argUpdate = True Then
                            bolWrite = True
                        End If
                    Else
                        If argUpdate = False Then
                            bolWrite = True
                        End If
                    End If
                Else
                    If argUpdate = False Then
                        bolWrite = True
                    End If
                End If

                ' drx is either the existing target row at rowIDX(idx) or a new row stamped with
                ' its creation time. Rows.Add() attaches the new row at once, so the later Update
                ' inserts it.
                If bolWrite = True Then
                    If idx >= 0 Then
                        If idx >= 0 Then
                            drx = dtab.Rows(rowIDX(idx))
                        Else
                            drx = dtab.Rows.Add()
                            drx("created") = DateTime.Now
                            If DataTableColumnExists(dtab, "costfactor") Then
                                drx("costfactor") = 1.0
                            End If
                        End If
                    Else
                        drx = dtab.Rows.Add()
                        drx("created") = DateTime.Now
                    End If

                    tmpAREA = 0
                    tmpDBL = 0
                    ' i counts written rows, and the error message reports it.
                    i = i + 1

                    ' For each target column except the key and geometry columns listed, finds the
                    ' grid row whose cell 0 matches the caption in any case. When cell 1 names a
                    ' source field, that value is converted to the column type and the search
                    ' stops, even if the source value is null. In that case the default in cell 2
                    ' is not used.
                    For Each colx In dtab.Columns
                        Select Case colx.Caption.ToLower
                            Case "gsid", "geometry", "geometrytype", "muid_g", "ogc_fid", "wkt_geometry"
                            Case Else
                                For Each dxy In DataGridView3.Rows
                                    If colx.Caption.ToLower = dxy.Cells(0).Value.ToString.ToLower Then
                                        tmpCOLFLD = dxy.Cells(1).Value.ToString
                                        If tmpCOLFLD.ToLower <> "none" Then
                                            If Not IsDBNull(drxx(tmpCOLFLD)) Then
                                                Select Case colx.DataType.Name.ToLower
                                                    ' Text that parses as a date is stored as is.
                                                    ' Otherwise, when the first four characters have a
                                                    ' value above 1900, they are treated as a year.
                                                    ' Example: "1998Q3" becomes "01/01/1998". Anything
                                                    ' else leaves the column unchanged.
                                                    Case "datetime"
                                                        If IsDate(drxx(tmpCOLFLD).ToString) Then
                                                            drx(colx.Caption) = drxx(tmpCOLFLD).ToString
                                                        Else
                                                            If drxx(tmpCOLFLD).ToString.Length >= 4 Then
                                                                tmpSTR = drxx(tmpCOLFLD).ToString.Substring(0, 4)
                                                                If Val(tmpSTR) > 1900 Then
                                                                    tmpSTR = "01/01/" & tmpSTR
                                                                    If IsDate(tmpSTR) Then drx(colx.Caption) = tmpSTR
                                                                End If
                                                            End If
                                                        End If
                                                    ' Val keeps only the numeric prefix, so "12.5 ft"
                                                    ' stores 12.5 and non-numeric text stores 0.
                                                    Case "double", "integer", "int16", "int32"
                                                        drx(colx.Caption) = Val(drxx(tmpCOLFLD))
                                                    Case Else
                                                        drx(colx.Caption) = drxx(tmpCOLFLD).ToString
                                                        tmpNUM = 0
                                                        tmpSTREET = ""
                                                        ' After the address text is copied, its number and
                                                        ' street go into gsnum and gsstreet. When no number
                                                        ' is found, gsnum is 0 and gsstreet holds the whole
                                                        ' address.
                                                        If bolSplitAddress Then
                                                            If colx.Caption.ToLower = "address" Then
                                                                SplitAddress(drx(colx.Caption), tmpNUM, tmpSTREET)
                                                                drx("gsnum") = tmpNUM
                                                                drx("gsstreet") = tmpSTREET
                                                            End If
                                                        End If
                                                End Select
                                            End If
                                            Exit For
                                        End If

                                        ' Cell 2 supplies a constant default for a target column
                                        ' with no source field. It goes through the same date and
                                        ' number conversions, and an empty cell skips it.
                                        If dxy.Cells(2).Value <> "" Then
                                            Select Case colx.DataType.Name.ToLower
                                                Case "datetime"
                                                    If IsDate(dxy.Cells(2).Value.ToString) Then
                                                        drx(colx.Caption) = dxy.Cells(2).Value.ToString
                                                    Else
                                                        If dxy.Cells(2).Value.ToString.Length >= 4 Then
                                                            tmpSTR1 = dxy.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                            If Val(tmpSTR1) > 1900 Then
                                                                tmpSTR1 = "01/01/" & tmpSTR1
                                                                If IsDate(tmpSTR1) Then drx(colx.Caption) = tmpSTR1
                                                            End If
                                                        End If
                                                    End If
                                                Case "double", "integer", "int16", "int32"
                                                    drx(colx.Caption) = Val(dxy.Cells(2).Value.ToString)
                                                Case Else
                                                    drx(colx.Caption) = dxy.Cells(2).Value.ToString
                                            End Select
                                        End If
                                    End If
                                Next
                        End Select
                    Next 'columns

                    ' Every written row gets a fresh lastupdated time, is marked not deleted and
                    ' active, and carries the match key. xlong and ylat start at 0 and are
                    ' replaced below only for recognized geometry types.
                    drx("lastupdated") = DateTime.Now
                    drx("flagdelete") = 0
                    drx("flagactive") = 1
                    drx("muid_g") = strMUID
                    drx("xlong") = 0
                    drx("ylat") = 0
                    If IsDBNull(drx("xlong")) Then drx("xlong") = 0
                    If IsDBNull(drx("ylat")) Then drx("ylat") = 0

                    Select Case tmpType.ToLower
                        ' A point's bounding box collapses to the point itself.
                        Case "point"
                            Dim tmpWKT As String = drxx("wkt_geometry")
                            Dim tmpPoint As PNT2D = GeoListtoPNT2d(tmpWKT)
                            drx("xlong") = tmpPoint.X
                            drx("ylat") = tmpPoint.Y
                            drx("minx") = tmpPoint.X
                            drx("maxx") = tmpPoint.X
                            drx("miny") = tmpPoint.Y
                            drx("maxy") = tmpPoint.Y
                        ' For multi-part shapes, tmpWKT is replaced by the text GetGeomList builds
                        ' from the parsed points, and that text is what reaches geolist.
                        ' Single-part shapes keep the WKT from PostGIS.
                        Case "polyline", "polygon"
                            Dim tmpWKT As String = drxx("wkt_geometry")
                            If tmpWKT.ToLower.StartsWith("multilinestring") Then
                                tmpPNTS = GeoListtoPolygon(tmpWKT)
                                tmpWKT = GetGeomList("polyline", tmpPNTS)
                            ElseIf tmpWKT.ToLower.StartsWith("linestring") Then
                                tmpPNTS = GeoListtoPolyline(tmpWKT)
                            ElseIf tmpWKT.ToLower.StartsWith("polygon") Then
                                tmpPNTS = GeoListtoPolygon(tmpWKT)
                            ElseIf tmpWKT.ToLower.StartsWith("multipolygon") Then
                                tmpPNTS = GeoListtoMultipolygon(tmpWKT)
                                tmpWKT = GetGeomList("polygon", tmpPNTS)
                            End If

                            ' The bounding box comes from the parsed points through
                            ' clsToByteArray's min and max helpers.
                            tmpMaxXY = MyToByteArray.GetMaxXY(tmpPNTS)
                            tmpMinXY = MyToByteArray.GetMinXY(tmpPNTS)
                            drx("minx") = tmpMinXY.X
                            drx("maxx") = tmpMaxXY.X
                            drx("miny") = tmpMinXY.Y
                            drx("maxy") = tmpMaxXY.Y

                            ' Polygons take their location from FindCentroid2 and lines from
                            ' GetMidPointofPolyline2. Both store the XML from PointstoXML2 in the
                            ' geometry column.
                            If tmpType = "polygon" Then
                                tmpXMLXY = MyToByteArray.PointstoXML2(tmpPNTS, "polygon").ToString
                                drx("geometry") = tmpXMLXY
                                Dim tmpGeoPntx As PNT2D = modGeometry.FindCentroid2(tmpPNTS)
                                drx("xlong") = tmpGeoPntx.X
                                drx("ylat") = tmpGeoPntx.Y
                            ElseIf tmpType = "polyline" Then
                                tmpXMLXY = MyToByteArray.PointstoXML2(tmpPNTS, "polyline").ToString
                                drx("geometry") = tmpXMLXY
                                Dim tmpGeoPnt As PNT2D = modGeometry.GetMidPointofPolyline2(tmpPNTS)
                                drx("xlong") = tmpGeoPnt.X
                                drx("ylat") = tmpGeoPnt.Y
                            End If

                            ' geolist is written only if that column exists. The length is rounded
                            ' by CInt, which rounds halves to even, so 2.5 gives 2. Area is stored
                            ' only for polygons. Any error here is ignored, so the row is still
                            ' saved without these values.
                            Try
                                If DataTableColumnExists(drx.Table, "geolist") Then drx("geolist") = tmpWKT
                                tmpLENGTH = CInt(modGeometry.MeasureDistanceLL2(tmpPNTS))
                                tmpAREA2 = modGeometry.GetArea2LL2(tmpPNTS)
                                drx("gslength") = tmpLENGTH
                                If tmpType = "polygon" Then drx("gsarea") = tmpAREA2
                            Catch tmpEXC As Exception
                            End Try
                    End Select
                End If
            End While

            ' Sends changed rows as UPDATE and added rows as INSERT, using statements from the
            ' command builder. Generating UPDATE needs the select list to include a primary key.
            odbcAdapter.Update(dsimport, "import")

            ' tmpType holds the type of the last row read. For line or polygon layers, target rows
            ' with xlong 0 are deleted. geo is then built from geolist with SQL Server geometry
            ' methods, and MakeValid runs only if that update reports success.
            If tmpType = "polyline" Or tmpType = "polygon" Then
                wfTools = New clsWorkFlows
                tmpSTMT = "Delete " & cboSQL.Text & " where xlong = 0"
                wfTools.RunDeleteQuery(m_ODBC.CS, tmpSTMT)
                tmpSTMT = "update " & cboSQL.Text & " set geo = geometry::STGeomFromText(GEOLIST, 4326)"
                If wfTools.UpdateODBCTable(m_ODBC.CS, cboSQL.Text, tmpSTMT) Then
                    tmpSTMT = "update " & cboSQL.Text & " set geo = geo.MakeValid()"
                    wfTools.UpdateODBCTable(m_ODBC.CS, cboSQL.Text, tmpSTMT)
                End If
            End If
        Catch tmpExc As Exception
            ' i is the count of rows written so far, including the one in progress when the error
            ' occurred.
            ListBox1.Items.Add("Error: " & i.ToString & "-" & tmpExc.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub
End Class
