' Copies records from a workflow table, read through an ODBC data set, into a table of a SQLite
' file. It either updates target rows that already exist or adds rows for records not yet present,
' depending on argUpdate. The target table is read twice: once in full, to index its muid_g values
' by row position, and once without its geom column, into a DataSet that a SQLiteCommandBuilder
' can write back. Each source row is matched to the target by muid_g, linkid or r_muid_g. Its
' fields are copied through the mapping in DataGridView3, converted by the target column's type,
' and a WKT geometry is built from its coordinates or stored shape. All changes are saved by one
' adapter Update at the end; an exception outside the inner handlers stops the run, is logged to
' ListBox1 and sets m_ErrorOccurred.
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Converters
Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With argUpdate True, only source rows whose key is found in the target are written, over the
    ''' existing row. With argUpdate False, only rows whose key is not found are written, as new
    ''' rows.
    ''' </summary>
    Private Sub UpdateTableWFSQLite(ByVal argUpdate As Boolean)
        ' m_sqLITE must already hold the SQLite file path at index 4, the target table name at
        ' index 1 and the target geometry type at index 2.
        Dim asFName As String = m_sqLITE(4)
        Dim targetlayer As String = m_sqLITE(1)
        Dim GeoType As String = m_sqLITE(2)
        Dim sReturn As String
        Dim sWKT As String

        Dim conn As String
        Dim adp As SQLiteDataAdapter = Nothing
        Dim cmdBld As SQLiteCommandBuilder = Nothing

        Dim dtPolyTable As DataTable
        Dim ds As DataSet
        Dim sqLite As String
        Dim processedCount As Integer = 0


        Try

            Dim ptCNT As Integer

            conn = asFName
            Dim sqlSelect As String = ""
            ' This first read serves two purposes: it lists the table's columns and it collects
            ' the existing muid_g keys. It does not take part in the later update.
            sqLite = "select * from [" & targetlayer & "]"
            ds = GetSQLite(conn, sqLite, "sqlite")

            Dim myCol As DataColumn
            ' Builds an explicit column list that leaves out geom, so the filled table, and the
            ' commands generated from it, never read or write that column.
            sqlSelect = "select "
            For Each myCol In ds.Tables(0).Columns
                If myCol.Caption.ToLower <> "geom" Then sqlSelect = sqlSelect & "[" & myCol.Caption & "], "
            Next
            ' Trim removes the trailing space and Trim(",") the trailing comma, so "select [a],
            ' [b], " becomes "select [a], [b]".
            sqlSelect = sqlSelect.Trim
            sqlSelect = sqlSelect.Trim(",")

            sqlSelect = sqlSelect & " from [" & targetlayer & "]"

            ' kList holds each non-null target muid_g, and vList the row position of that key at
            ' the same list index. IndexOf on kList therefore gives the index into vList, not the
            ' row number itself.
            Dim kList As New List(Of String)
            Dim vList As New List(Of Integer)
            Dim myRow As DataRow

            ptCNT = 0
            For Each myRow In ds.Tables(0).Rows
                ' ptCNT is advanced for null keys too, so vList holds true row positions. The code
                ' relies on the second query returning rows in the same order as this one.
                If Not (IsDBNull(myRow("muid_g"))) Then
                    kList.Add(myRow("muid_g"))
                    vList.Add(ptCNT)
                End If
                ptCNT += 1
            Next


            ds = Nothing
            ' Synchronous and journal modes are switched off on this connection, which is the one
            ' the final Update writes through.
            adp = New SQLiteDataAdapter(sqlSelect, New SQLiteConnection("Data Source=" & asFName & ";Version=3;Synchronous = Off;Journal Mode = Off"))
            ds = New DataSet

            adp.Fill(ds, "import")
            ' The builder generates the insert and update commands from the select. Bracket
            ' quoting matches the brackets used in the select for table and column names.
            cmdBld = New SQLiteCommandBuilder(adp)
            cmdBld.QuotePrefix = "["
            cmdBld.QuoteSuffix = "]"

            dtPolyTable = ds.Tables(0)
            If Not dtPolyTable Is Nothing Then
                ListBox1.Items.Add(cboTargetFeature.Text & " Opened for update")
            End If

            Dim arr() As PNT2D

            Dim clstoByte As New clsToByteArray
            Dim writeRow As Boolean
            Dim hasMuid As Boolean = False
            Dim lUpdateAddress As Boolean
            ' Address splitting stays enabled only if the target has all three of address, gsnum
            ' and gsstreet, as the checks below enforce.
            lUpdateAddress = True
            Dim hasLinkid As Boolean = False
            Dim hasrMuid As Boolean = False

            Dim ds2 As DataSet
            ' glist carries the server's text form of the geo column. It is used as the WKT when a
            ' line or polygon row has no geometry value.
            ds2 = GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.ToString() as glist from " & Me.cboWorkflowTables.Text, "source")
            ListBox1.Items.Add("Data Reader Created")

            writeRow = False

            Dim hasEngineType As Boolean
            hasMuid = DataTableColumnExists(ds2.Tables(0), "muid_g")
            hasEngineType = DataTableColumnExists(ds2.Tables(0), "enginetype")

            Dim has_dx As Boolean
            Dim has_dy As Boolean
            Dim has_dshift As Boolean

            has_dx = DataTableColumnExists(dtPolyTable, "dx")
            has_dy = DataTableColumnExists(dtPolyTable, "dy")
            has_dshift = DataTableColumnExists(dtPolyTable, "dshift")

            Dim drD As DataTableReader
            drD = ds2.CreateDataReader

            ' The field-name scan also sets hasMuid and detects the optional linkid and r_muid_g
            ' source columns, case-insensitively.
            For ptCNT = 0 To drD.FieldCount - 1
                If drD.GetName(ptCNT).ToLower = "muid_g" Then
                    hasMuid = True
                End If
                If drD.GetName(ptCNT).ToLower = "linkid" Then
                    hasLinkid = True
                End If
                If drD.GetName(ptCNT).ToLower = "r_muid_g" Then
                    hasrMuid = True
                End If
            Next


            If Not (DataTableColumnExists(dtPolyTable, "address")) Then
                lUpdateAddress = False
            End If

            If Not (DataTableColumnExists(dtPolyTable, "gsnum")) Then
                lUpdateAddress = False
            End If

            If Not (DataTableColumnExists(dtPolyTable, "gsstreet")) Then
                lUpdateAddress = False
            End If

            Dim sServerField As String = ""
            Dim hasValidGUID As Boolean = False

            While drD.Read

                sServerField = ""
                sReturn = ""
                Dim geomType As String

                ' A row whose geometrytype cannot be read, for example because the column is
                ' absent, is treated as a point.
                Try
                    geomType = drD.Item("geometrytype")
                Catch ex As Exception
                    geomType = "point"
                End Try

                ' Determines sReturn, the row's own key. It is used for matching and, on insert,
                ' is stored as the new row's muid_g.
                If hasMuid Then
                    If Not (IsDBNull(drD.Item("muid_g"))) Then
                        sReturn = drD.Item("muid_g")
                    Else
                        sReturn = ""
                    End If
                Else

                    ' Without a source muid_g column, the mapping grid is searched for a row whose
                    ' target field (cell 0) is muid_g, and the source field named in cell 1
                    ' supplies the key. An empty name or "none" does not count as a mapping.
                    hasValidGUID = False
                    For Each gridRow As DataGridViewRow In Me.DataGridView3.Rows
                        If gridRow.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            sServerField = gridRow.Cells(1).Value.ToString
                            If sServerField <> "" And sServerField.ToLower <> "none" Then
                                hasValidGUID = True
                                If Not (IsDBNull(drD.Item(sServerField))) Then
                                    sReturn = drD.Item(sServerField)
                                Else
                                    sReturn = ""
                                End If
                            End If
                        End If
                    Next

                    ' When no source field supplies the key, a fresh GUID is used. That key cannot
                    ' be in kList, so in update mode the row is skipped, and in insert mode it is
                    ' always added.
                    If Not (hasValidGUID) Then
                        Dim g As System.Guid = System.Guid.NewGuid()
                        sReturn = g.ToString()
                    End If


                End If

                Dim sLinkId As String = ""

                If hasLinkid Then
                    sLinkId = drD.Item("linkid").ToString
                End If

                Dim s_muid_gR As String

                If hasrMuid Then
                    s_muid_gR = drD.Item("r_muid_g").ToString
                End If

                Dim k As Integer

                ' m_TargetLink picks which source value is looked up among the target's muid_g
                ' keys. If the chosen value is absent or empty, the lookup falls back to sReturn;
                ' k is -1 when no key matches.
                If m_TargetLink.ToLower = "linkid" And hasLinkid And sLinkId <> "" Then
                    k = kList.IndexOf(sLinkId)
                ElseIf m_TargetLink.ToLower = "r_muid_g" And hasrMuid And s_muid_gR <> "" Then
                    k = kList.IndexOf(s_muid_gR)
                Else
                    k = kList.IndexOf(sReturn)
                End If

                ' A row found with k >= 0 is written only when argUpdate is True; a row not found
                ' (k = -1) is written only when argUpdate is False.
                writeRow = False

                If k >= 0 Then
                    If k >= 0 Then
                        If argUpdate Then writeRow = True
                    Else
                        If Not argUpdate Then writeRow = True
                    End If
                Else
                    If Not (argUpdate) Then writeRow = True
                End If


                If writeRow Then

                    Dim drLocal As DataRow
                    If k >= 0 Then
                        If k >= 0 Then
                            ' vList(k) converts the key's list index back to its row position in
                            ' dtPolyTable.
                            drLocal = dtPolyTable.Rows.Item(vList.Item(k))
                        Else
                            drLocal = dtPolyTable.Rows.Add
                            If DataTableColumnExists(dtPolyTable, "costfactor") Then drLocal("costfactor") = 1.0
                        End If

                    Else

                        ' Adding the row to the table at once marks it for insert in the final
                        ' Update, before any field is filled.
                        drLocal = dtPolyTable.Rows.Add
                    End If

                    Dim mpx As Double = 0
                    Dim mpy As Double = 0
                    processedCount += 1
                    ' These columns are skipped here: keys and geometry are set separately below,
                    ' and gsid and ogc_fid are never written.
                    For Each myColLocal As DataColumn In dtPolyTable.Columns
                        Select Case myColLocal.Caption.ToLower
                            Case "gsid"

                            Case "geometry", "geometrytype"

                            Case "muid_g", "ogc_fid"

                            Case "wkt_geometry"
                            Case Else
                                ' Each target column is matched case-insensitively against the
                                ' mapping grid's cell 0. Cell 1 names the source field, and cell 2
                                ' gives a default value used when cell 1 is "none".
                                For Each mapRow As DataGridViewRow In Me.DataGridView3.Rows
                                    If myColLocal.Caption.ToLower = mapRow.Cells(0).Value.ToString.ToLower Then
                                        Dim sCol, sv, sv4 As String
                                        sCol = mapRow.Cells(1).Value.ToString
                                        If Not (sCol.ToLower = "none") Then

                                            If Not (IsDBNull(drD.Item(sCol))) Then

                                                ' The conversion is chosen from the target column's
                                                ' .NET type name, so the value stored fits the
                                                ' column's type.
                                                Select Case myColLocal.DataType.Name.ToLower
                                                    Case "datetime"

                                                        If IsDate(drD.Item(sCol).ToString) Then
                                                            drLocal(myColLocal.Caption) = drD.Item(sCol).ToString

                                                        ElseIf drD.Item(sCol).ToString.Length >= 4 Then
                                                            ' A value that is not a date but starts with a year
                                                            ' above 1900 becomes the first of January of that
                                                            ' year, for example "2015x" becomes "01/01/2015".
                                                            ' Other values leave the field unchanged.
                                                            sv = drD.Item(sCol).ToString.Substring(0, 4)
                                                            If Val(sv) > 1900 Then
                                                                sv = "01/01/" & sv
                                                                If IsDate(sv) Then
                                                                    drLocal(myColLocal.Caption) = sv
                                                                End If
                                                            Else
                                                            End If

                                                        End If

                                                    Case "double", "integer", "int16", "int32", "int64"
                                                        ' Val takes the leading number of the text and
                                                        ' yields 0 when there is none, so for example
                                                        ' "12abc" becomes 12.
                                                        drLocal(myColLocal.Caption) = Val(drD.Item(sCol))

                                                    Case Else
                                                        drLocal(myColLocal.Caption) = drD.Item(sCol).ToString

                                                        Dim snum As Integer = 0
                                                        Dim sStreet As String = ""

                                                        ' When the address column is filled, SplitAddress
                                                        ' also fills gsnum and gsstreet from it. A later
                                                        ' mapped gsnum or gsstreet column in the loop would
                                                        ' overwrite these values.
                                                        If lUpdateAddress Then
                                                            If myColLocal.Caption.ToLower = "address" Then
                                                                SplitAddress(CStr(drLocal.Item(myColLocal.Caption)), snum, sStreet)
                                                                drLocal.Item("gsnum") = snum
                                                                drLocal.Item("gsstreet") = sStreet
                                                            End If
                                                        End If

                                                End Select


                                            End If
                                            ' The search ends at the first mapping row that names
                                            ' a source field, even when that source value is null
                                            ' and nothing is written.
                                            Exit For
                                        Else


                                            ' With no source field, the default in cell 2 is
                                            ' applied using the same type conversions; an empty
                                            ' default leaves the column untouched.
                                            If mapRow.Cells(2).Value <> "" Then

                                                Select Case myColLocal.DataType.Name.ToLower
                                                    Case "datetime"

                                                        If IsDate(mapRow.Cells(2).Value.ToString) Then
                                                            drLocal(myColLocal.Caption) = mapRow.Cells(2).Value.ToString

                                                        ElseIf mapRow.Cells(2).Value.ToString.Length >= 4 Then
                                                            sv4 = mapRow.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                            If Val(sv4) > 1900 Then
                                                                sv4 = "01/01/" & sv4
                                                                If IsDate(sv4) Then
                                                                    drLocal(myColLocal.Caption) = sv4
                                                                End If
                                                            Else
                                                            End If

                                                        End If

                                                    Case "double", "integer", "int16", "int32", "int64"
                                                        drLocal(myColLocal.Caption) = Val(mapRow.Cells(2).Value.ToString)

                                                    Case Else
                                                        drLocal(myColLocal.Caption) = mapRow.Cells(2).Value.ToString

                                                End Select

                                            End If

                                        End If
                                    End If
                                Next
                        End Select

                    Next

                    ' The key is written only for new rows; updated rows keep their existing
                    ' muid_g.
                    If argUpdate Then

                    Else
                        drLocal("muid_g") = sReturn
                    End If
                    Dim geoTest As String
                    geoTest = geomType.ToLower
                    sWKT = Nothing
                    Select Case geoTest
                        Case "point"
                            Dim xVal, yVal As Double

                            ' Points come from the xlong and ylat columns rather than from the
                            ' stored geometry.
                            xVal = drD.Item("xlong")
                            yVal = drD.Item("ylat")

                            If hasEngineType Then

                                If Not (IsDBNull(drD.Item("enginetype"))) Then
                                    ' For rows whose enginetype is "sbas", the coordinates are
                                    ' converted by WGS84toNAD83, which also returns the shift. dx
                                    ' and dy are stored multiplied by 1,000,000 and the combined
                                    ' shift is stored as returned, each only if the target has
                                    ' that column.
                                    If drD.Item("enginetype").ToString.ToLower = "sbas" Then
                                        Dim ptGeo As PNT2D
                                        Dim ptOut As PNT2D
                                        Dim dxdy As Double
                                        Dim dx, dy As Double

                                        ptGeo.X = drD.Item("xlong")
                                        ptGeo.Y = drD.Item("ylat")

                                        ptOut = WGS84toNAD83(ptGeo, dx, dy, dxdy)

                                        xVal = ptOut.X
                                        yVal = ptOut.Y

                                        If has_dx Then drLocal.Item("dx") = dx * 1000000
                                        If has_dy Then drLocal.Item("dy") = dy * 1000000
                                        If has_dshift Then drLocal.Item("dshift") = dxdy

                                    End If
                                End If

                            End If

                            ' Invariant culture keeps the decimal point a period. For x = -97.5
                            ' and y = 49.9, the result is "POINT (-97.5 49.9 0)" for a pointz
                            ' target and "POINT (-97.5 49.9)" otherwise.
                            If GeoType.ToLower = "pointz" Then
                                sWKT = "POINT (" & xVal.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & yVal.ToString(System.Globalization.CultureInfo.InvariantCulture) & " 0)"
                            Else
                                sWKT = "POINT (" & xVal.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & yVal.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                            End If
                        Case "polyline", "polygon"

                            ' A line or polygon without a stored geometry value uses glist from
                            ' the server query. Otherwise the stored points are decoded and listed
                            ' as text of the row's own type.
                            If IsDBNull(drD.Item("geometry")) Then
                                sWKT = drD.Item("glist").ToString
                            Else
                                arr = ReadGeometry(drD.Item("geometry"))

                                If geomType.ToLower = "polygon" Then
                                    sWKT = clstoByte.PointstoList2(arr, "polygon")
                                ElseIf geomType.ToLower = "polyline" Then
                                    sWKT = clstoByte.PointstoList2(arr, "polyline")
                                End If


                            End If

                        Case Else

                    End Select

                    Try
                        ' The WKT is written only if the target has a wkt_geometry column. Points
                        ' are written in both modes; lines are written only on insert, and only
                        ' for linestring or multilinestring targets.
                        If DataTableColumnExists(drLocal.Table, "wkt_geometry") Then

                            If geomType.ToLower = "point" Then
                                drLocal.Item("wkt_geometry") = sWKT
                            Else
                                ' Polygons match neither case below, so no WKT is written for them
                                ' here.
                                If Not argUpdate AndAlso sWKT IsNot Nothing Then
                                    Select Case GeoType.ToLower
                                        Case "linestring"
                                            drLocal.Item("wkt_geometry") = sWKT
                                        Case "multilinestring"
                                            ' Wraps a single line as a multi-line, so "LINESTRING
                                            ' (1 2, 3 4)" becomes "MULTILINESTRING ((1 2, 3 4))".
                                            sWKT = sWKT.ToUpper.Replace("LINESTRING ", "MULTILINESTRING (")
                                            sWKT += ")"
                                            drLocal.Item("wkt_geometry") = sWKT
                                    End Select
                                End If

                            End If

                        End If
                    Catch ex As Exception

                    End Try

                End If

            End While

            ' Every insert and update made above is written in this single call. An error anywhere
            ' before it means nothing from the run is saved.
            adp.Update(ds, "import")

        Catch ex As Exception
            ' processedCount is the number of source rows taken into processing when the error
            ' occurred.
            ListBox1.Items.Add("Error: " & CStr(processedCount) & "-" & ex.Message)
            ListBox1.Items.Add("FAILED")
            ' m_ErrorOccurred reports the failure to the caller after the method returns.
            m_ErrorOccurred = True
        Finally
            ' The connection was created inline for the adapter, so it is reached and disposed
            ' through the adapter's select command.
            If cmdBld IsNot Nothing Then cmdBld.Dispose()
            If adp IsNot Nothing Then
                If adp.SelectCommand IsNot Nothing AndAlso adp.SelectCommand.Connection IsNot Nothing Then adp.SelectCommand.Connection.Dispose()
                adp.Dispose()
            End If
        End Try
    End Sub

End Class
