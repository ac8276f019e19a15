' Imports records from a temporary shapefile (temp.shp with its temp.dbf) into a SQLite table,
' then copies the media files those records reference into one folder per feature. The target file
' path, table name and geometry kind come from the shared m_sqLITE array, and field mapping and
' default values come from the rows of DataGridView3. Each DBF row is matched to a target row by
' its muid_g value, and its attributes are converted by target column type. The matching .shp
' record is read in the same pass, so attribute rows and geometry records stay in step. All
' changes are written back in one Update call through a command builder, and IsSingleFolderName
' checks the folder names used for the media copy.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Math
Imports System.IO
Imports Newtonsoft
Imports System.Xml.Serialization
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.WindowsForms.ToolTips
Imports System.Web
Imports System.Security.Cryptography
Imports DotSpatial.Projections
Imports System.CodeDom.Compiler
Imports System.Threading.Thread
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting
Imports DeedRunner10
Imports GsGo.classExcelExport

Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When argUpdate is True, only rows whose muid_g already exists in the table are changed; when
    ''' it is False, only DBF rows with no existing match are added. Progress and errors go to
    ''' ListBox1. An exception in the main body ends the import with FAILED, and the Finally block
    ''' releases the reader, the builder, the adapter and its connection.
    ''' </summary>
    Private Sub UpdateTableSHPSQLite(ByVal argUpdate As Boolean)
        Dim strImportFileName As String = ""
        Dim strSelectAll As String = ""

        strImportFileName = m_sqLITE(4)
        ' Brackets in the table name are doubled so a name containing ] still forms one quoted
        ' identifier; for example, a]b becomes [a]]b].
        strSelectAll = "select * from [" & Replace(m_sqLITE(1), "]", "]]") & "]"

        Dim strTargetFeature As String = ""

        strTargetFeature = m_sqLITE(1)

        Dim strGeom As String = m_sqLITE(2)

        Dim shpReader As System.IO.BinaryReader = Nothing
        Dim da As SQLiteDataAdapter = Nothing
        Dim cb As SQLiteCommandBuilder = Nothing

        Try
            Dim sqlDS As DataSet
            Dim pPath As String = strImportFileName
            Dim pType As String = "sqlite"
            Dim strSQL As String = strSelectAll
            Dim strSelectList As String = ""

            ' This first full read only supplies the column names and the existing muid_g values,
            ' and it is dropped once those are collected.
            sqlDS = GetSQLite(pPath, strSQL, pType)
            strSelectList = "select "
            For Each strCol As DataColumn In sqlDS.Tables(0).Columns

                ' The geom column is left out of the select list, so the adapter's generated
                ' commands never read or write it. Geometry goes to wkt_geometry and geolist
                ' instead.
                If strCol.Caption.ToLower <> "geom" Then
                    strSelectList &= "[" & strCol.Caption.Replace("]", "]]") & "], "
                End If

            Next
            ' Trimming spaces and then commas removes the separator left after the last column;
            ' for example, "select [a], [b], " becomes "select [a], [b]".
            strSelectList = strSelectList.Trim
            strSelectList = strSelectList.Trim(",")
            strSelectList &= " from [" & Replace(m_sqLITE(1), "]", "]]") & "]"

            Dim lstSqLiteRows As New List(Of String)
            Dim lstSqLiteRowsMuid As New List(Of Integer)

            ' iCounter counts every row, including rows with a null muid_g, so each stored index
            ' is the row's position in this result. That index is later used as a position in the
            ' table the adapter fills from the same table name.
            Dim iCounter As Integer = 0
            For Each strRow As DataRow In sqlDS.Tables(0).Rows
                If Not IsDBNull(strRow.Item("muid_g")) Then
                    lstSqLiteRows.Add(strRow.Item("muid_g"))
                    lstSqLiteRowsMuid.Add(iCounter)
                End If
                iCounter += 1
            Next
            sqlDS = Nothing

            ' The connection is created inline and not opened here, because Fill opens and closes
            ' it itself. Turning synchronous writes and the journal off trades durability for
            ' write speed.
            da = New SQLiteDataAdapter(strSelectList, New SQLiteConnection("Data Source=" & strImportFileName & ";Version=3;Synchronous = Off;Journal Mode = Off"))
            Dim ds As New DataSet
            da.Fill(ds, "import")

            ' The builder derives the INSERT and UPDATE commands from the select list, and bracket
            ' quote characters match the quoting used in that list.
            cb = New SQLiteCommandBuilder(da)
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"

            Dim shp As DataTable = ds.Tables(0)
            If Not shp Is Nothing Then
                ListBox1.Items.Add(cboTargetFeature.Text & " Opened for update")
            End If

            ' A feature whose first part has this many points or more keeps xlong and ylat at 0
            ' and gets no geometry list.
            Dim maxFeatures As Integer = 5000

            Dim toBytes As New clsToByteArray

            ' The shapefile header is 100 bytes long. The shape type is the little-endian integer
            ' at byte offset 32, and skipping the rest leaves the reader at the first record.
            shpReader = New System.IO.BinaryReader(File.OpenRead(g_RootData & "\_Temp\" & "temp" & ".shp"))
            shpReader.ReadBytes(32)
            Dim iShapeType As Integer = shpReader.ReadInt32()
            shpReader.ReadBytes(64)

            Dim bAddFeature As Boolean = False
            Dim bAddressSplit As Boolean = True
            Dim dblZValue As Double = 0

            ' Rows are read from temp.dbf in file order, which is also the order of the .shp
            ' records, so row N of the reader pairs with record N of shpReader.
            Dim tblDBF As DataSet = GetDBFDataSet(g_RootData & "\_temp", "select * from temp")
            Dim lstMediaFields As New List(Of String)
            Dim lstMediaImages As New List(Of String)
            ' Every DBF column whose name starts with the txtMediaField text is treated as holding
            ' a media file path; for example, with media typed there, both media1 and Media_2
            ' qualify.
            If Not tblDBF Is Nothing Then
                For Each datcol As DataColumn In tblDBF.Tables(0).Columns
                    ' Captions and the txtMediaField value are both lowercased before the
                    ' comparison.
                    If datcol.Caption.ToLower.StartsWith(txtMediaField.Text.ToLower) Then
                        lstMediaFields.Add(datcol.Caption)
                    End If
                Next
            End If

            Dim dtr As DataTableReader = tblDBF.Tables(0).CreateDataReader
            ListBox1.Items.Add("Data Reader Created")

            Dim bLoad As Boolean = False
            ' enginetype is looked for in the DBF, because it decides whether a point is
            ' converted. dx, dy and dshift are looked for in the target table, because they
            ' receive the results of that conversion.
            Dim bSBAS As Boolean = DataTableColumnExists(tblDBF.Tables(0), "enginetype")
            Dim bDX As Boolean = DataTableColumnExists(shp, "dx")
            Dim bDY As Boolean = DataTableColumnExists(shp, "dy")
            Dim bDShift As Boolean = DataTableColumnExists(shp, "dshift")

            Dim bMuid_g As Boolean = DataTableColumnExists(tblDBF.Tables(0), "muid_g")

            ' This check by reader field name can also set bMuid_g, so finding muid_g by either
            ' test makes the DBF value the identifier.
            For i As Integer = 0 To dtr.FieldCount - 1
                If dtr.GetName(i).ToLower = "muid_g" Then bMuid_g = True
            Next

            ' Address splitting is used only when the target table has all three columns: address,
            ' gsnum and gsstreet.
            If Not DataTableColumnExists(shp, "address") Then bAddressSplit = False
            If Not DataTableColumnExists(shp, "gsnum") Then bAddressSplit = False
            If Not DataTableColumnExists(shp, "gsstreet") Then bAddressSplit = False

            Dim strTargetMuidFieldName As String = ""
            Dim bMuidMapped As Boolean = False

            While dtr.Read
                bLoad = False
                strTargetMuidFieldName = ""
                Dim strMuidValue As String = ""

                ' A muid_g column in the DBF takes priority over any grid mapping for the
                ' identifier.
                If bMuid_g Then
                    If Not IsDBNull(dtr("muid_g")) Then
                        strMuidValue = dtr("muid_g")
                    Else
                        strMuidValue = ""
                    End If

                Else
                    bMuidMapped = False
                    ' Without that column, the grid row whose first cell is muid_g names the
                    ' source field in its second cell. A blank or none entry leaves the identifier
                    ' unmapped.
                    For Each strRow As DataGridViewRow In DataGridView3.Rows

                        If strRow.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            strTargetMuidFieldName = strRow.Cells(1).Value.ToString

                            If strTargetMuidFieldName <> "" And strTargetMuidFieldName.ToLower <> "none" Then
                                bMuidMapped = True
                                If Not IsDBNull(dtr(strTargetMuidFieldName)) Then
                                    strMuidValue = dtr(strTargetMuidFieldName)
                                Else
                                    strMuidValue = ""
                                End If
                            End If
                        End If

                    Next

                    ' An unmapped row gets a fresh GUID, which does not match any existing value
                    ' in practice, so the row is treated as new: it is added when argUpdate is
                    ' False and skipped otherwise.
                    If bMuidMapped = False Then
                        Dim objGuid As System.Guid = Guid.NewGuid()
                        strMuidValue = objGuid.ToString()
                    End If

                End If

                ' IndexOf compares strings exactly, so differences in case or spacing count as no
                ' match. When a value is duplicated, the first occurrence is used.
                Dim iMatch As Integer = lstSqLiteRows.IndexOf(strMuidValue)

                ' The resulting rule is that a matched row is loaded only in update mode and an
                ' unmatched row only in insert mode.
                If iMatch >= 0 Then
                    If iMatch >= 0 Then
                        If argUpdate Then bLoad = True
                    Else
                        If Not argUpdate Then bLoad = True
                    End If
                Else
                    If Not argUpdate Then bLoad = True
                End If

                If bLoad = True Then
                    Dim shpRow As DataRow

                    ' A matched row is edited in place at its stored position. An unmatched row is
                    ' appended and, when the table has a created column, stamped with the current
                    ' time.
                    If iMatch >= 0 Then
                        If iMatch >= 0 Then
                            shpRow = shp.Rows(lstSqLiteRowsMuid(iMatch))
                        Else
                            shpRow = shp.Rows.Add()
                            If DataTableColumnExists(shp, "created") Then
                                shpRow.Item("created") = Now()
                            End If
                            If DataTableColumnExists(shp, "costfactor") Then
                                shpRow.Item("costfactor") = 1.0
                            End If
                        End If
                    Else
                        shpRow = shp.Rows.Add()
                        If DataTableColumnExists(shp, "created") Then
                            shpRow.Item("created") = Now()
                        End If
                    End If

                    Dim dblX As Double = 0.0
                    Dim dblY As Double = 0.0
                    Dim counter As Integer

                    counter += 1

                    ' Media paths are queued as muid|path pairs. They are copied only after
                    ' da.Update finishes without an exception.
                    For Each strMediaCol As String In lstMediaFields
                        If Not IsDBNull(dtr(strMediaCol)) Then
                            If dtr(strMediaCol).ToString <> "" Then
                                lstMediaImages.Add(strMuidValue & "|" & dtr(strMediaCol))
                            End If
                        End If
                    Next

                    For Each col As DataColumn In shp.Columns

                        ' Geometry and identifier columns are not filled from the mapping. muid_g
                        ' and wkt_geometry are set separately further down.
                        Select Case col.Caption.ToLower
                            Case "geometry", "geometrytype"
                            Case "muid_g", "gsid", "ogc_fid", "wkt_geometry"
                            Case Else
                                ' Each grid row maps a target column (cell 0) to a source DBF
                                ' field (cell 1), with a default value (cell 2) that is used when
                                ' the source is none.
                                For Each strRow As DataGridViewRow In DataGridView3.Rows

                                    If col.Caption.ToLower = strRow.Cells(0).Value.ToString.ToLower Then
                                        Dim strSourceFieldName As String = strRow.Cells(1).Value.ToString

                                        If strSourceFieldName.ToLower <> "none" Then
                                            If Not IsDBNull(dtr(strSourceFieldName)) Then
                                                ' The conversion is chosen by the .NET type name of
                                                ' the target column.
                                                Select Case col.DataType.Name.ToLower
                                                    Case "datetime"
                                                        If IsDate(dtr(strSourceFieldName).ToString) Then
                                                            shpRow.Item(col.Caption) = dtr(strSourceFieldName).ToString
                                                        Else
                                                            ' A value that is not a date but starts with a year
                                                            ' after 1900 becomes 1 January of that year; for
                                                            ' example, "2015B" gives 01/01/2015. Any other value
                                                            ' leaves the column unchanged.
                                                            If dtr(strSourceFieldName).ToString.Length >= 4 Then
                                                                Dim strYear As String = dtr(strSourceFieldName).ToString.Substring(0, 4)

                                                                If Val(strYear) > 1900 Then
                                                                    strYear = "01/01/" & strYear
                                                                    If IsDate(strYear) Then
                                                                        shpRow.Item(col.Caption) = strYear
                                                                    End If
                                                                Else
                                                                End If
                                                            End If

                                                        End If
                                                    Case "double", "integer", "int16", "int32"
                                                        ' Val reads the leading number and gives 0 when
                                                        ' there is none; for example, "12.5 ft" gives 12.5
                                                        ' and "n/a" gives 0.
                                                        shpRow.Item(col.Caption) = Val(dtr(strSourceFieldName))
                                                    Case Else
                                                        shpRow.Item(col.Caption) = dtr(strSourceFieldName).ToString

                                                        Dim shpNum As Integer = 0
                                                        Dim shpStreet As String = ""

                                                        ' When the address column is written, SplitAddress
                                                        ' also splits its text into the house number (gsnum)
                                                        ' and street (gsstreet) columns.
                                                        If bAddressSplit Then
                                                            If col.Caption.ToLower = "address" Then
                                                                SplitAddress(shpRow.Item(col.Caption), shpNum, shpStreet)
                                                                shpRow.Item("gsnum") = shpNum
                                                                shpRow.Item("gsstreet") = shpStreet
                                                            End If
                                                        End If

                                                End Select
                                            End If

                                            ' Exit For stops at the first grid row that maps this
                                            ' column to a real source field, even when that
                                            ' field's value is null.
                                            Exit For
                                        Else
                                            ' For a none source, the default in cell 2 is applied
                                            ' with the same conversions, and an empty default
                                            ' leaves the column as it was.
                                            If strRow.Cells(2).Value <> "" Then

                                                Select Case col.DataType.Name.ToLower
                                                    Case "datetime"
                                                        If IsDate(strRow.Cells(2).Value.ToString) Then
                                                            shpRow.Item(col.Caption) = strRow.Cells(2).Value.ToString
                                                        Else
                                                            If strRow.Cells(2).Value.ToString.Length >= 4 Then
                                                                Dim strYear As String = strRow.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                                If Val(strYear) > 1900 Then
                                                                    strYear = "01/01/" & strYear
                                                                    If IsDate(strYear) Then
                                                                        shpRow.Item(col.Caption) = strYear
                                                                    End If
                                                                Else
                                                                End If
                                                            End If
                                                        End If
                                                    Case "double", "integer", "int16", "int32"
                                                        shpRow.Item(col.Caption) = Val(strRow.Cells(2).Value.ToString)
                                                    Case Else
                                                        shpRow.Item(col.Caption) = strRow.Cells(2).Value.ToString
                                                End Select
                                            End If
                                        End If

                                    End If

                                Next

                        End Select

                    Next

                    ' dblX and dblY are still 0 at this point, so xlong and ylat start at 0 and
                    ' are overwritten only if the geometry is read without error.
                    If DataTableColumnExists(shpRow.Table, "lastupdated") Then
                        shpRow.Item("lastupdated") = Now()
                    End If

                    If DataTableColumnExists(shpRow.Table, "muid_g") Then
                        shpRow.Item("muid_g") = strMuidValue
                    End If

                    If DataTableColumnExists(shpRow.Table, "xlong") Then
                        shpRow.Item("xlong") = dblX
                    End If

                    If DataTableColumnExists(shpRow.Table, "ylat") Then
                        shpRow.Item("ylat") = dblY
                    End If

                    Dim strWKTxml As String = ""
                    Dim strWKT As String = ""
                    Try

                        ' Types 3, 5, 13, 15 and 23 are the shapefile PolyLine, Polygon,
                        ' PolyLineZ, PolygonZ and PolyLineM records, which share the same
                        ' parts-and-points layout.
                        If iShapeType = 5 Or iShapeType = 3 Or iShapeType = 13 Or iShapeType = 15 Or iShapeType = 23 Then
                            ' These 12 bytes are the record header and the record's own shape
                            ' type. Only the content length (big-endian, in 16-bit words) is
                            ' used. The 32 bytes after them are the bounding box.
                            shpReader.ReadInt32()
                            ' For example, a content length of 92 words gives 184 bytes.
                            Dim iContentBytes As Integer = System.Net.IPAddress.NetworkToHostOrder(shpReader.ReadInt32()) * 2
                            Dim iNPoints As Integer = shpReader.ReadInt32()
                            Dim iFPoint As Integer = 0
                            shpReader.ReadBytes(32)

                            Dim iNParts As Integer = shpReader.ReadInt32()
                            Dim iTPoints As Integer = shpReader.ReadInt32()
                            ' Only the first part is kept, because iLPoint becomes the start index
                            ' of the second part. For example, parts starting at 0 and 10 in 25
                            ' points keep 10 points, while all 25 are still read to move the
                            ' reader past them.
                            Dim iLPoint As Integer = iTPoints

                            For i As Integer = 0 To iNParts - 1
                                iFPoint = shpReader.ReadInt32()
                                If i = 1 Then
                                    iLPoint = iFPoint
                                End If
                            Next
                            If iNParts > 1 Then

                            End If

                            Dim polyline(iLPoint - 1) As PNT2D

                            ' dblX and dblY end up holding the last point read. That point stays
                            ' the stored position when no midpoint or centroid replaces it, as
                            ' with type 23.
                            For i As Integer = 0 To iTPoints - 1
                                dblX = shpReader.ReadDouble()
                                dblY = shpReader.ReadDouble()
                                If i < iLPoint Then
                                    polyline(i).X = dblX
                                    polyline(i).Y = dblY
                                End If
                            Next

                            ' A Z record stores its Z range and values, and any M values, after
                            ' all the points. They are read only so the next record starts at the
                            ' right position.
                            If iShapeType = 13 Or iShapeType = 15 Then
                                ' The 44 bytes are the shape type, the box and the two counts. For
                                ' example, a PolygonZ with one part of 5 points has 44 + 4 + 80 =
                                ' 128 bytes before the Z data, so a content length of 240 bytes
                                ' leaves 112 to skip (the Z range and values, then the M range and
                                ' values).
                                shpReader.ReadBytes(iContentBytes - (44 + 4 * iNParts + 16 * iTPoints))
                            End If

                            If iShapeType = 23 Then
                                ' PolyLineM stores an M range and one M value per point, and these
                                ' are read only to advance the reader.
                                Dim dblMMin As Double = shpReader.ReadDouble()
                                Dim dblMMax As Double = shpReader.ReadDouble()

                                For j As Integer = 0 To iTPoints - 1
                                    Dim dblM As Double = shpReader.ReadDouble()
                                Next

                            End If

                            If Not polyline Is Nothing Then
                                ' Lines get their midpoint and polygons their centroid as the
                                ' representative position. If the helper throws, the last vertex
                                ' read is kept instead.
                                If iShapeType = 3 Or iShapeType = 13 Then

                                    Try
                                        Dim midpoint As New PNT2D

                                        midpoint = GetMidPointofPolyline2(polyline)
                                        dblX = midpoint.X
                                        dblY = midpoint.Y

                                    Catch ex As Exception

                                    End Try

                                ElseIf iShapeType = 5 Or iShapeType = 15 Then

                                    Try
                                        Dim centroid As New PNT2D

                                        centroid = FindCentroid2(polyline)
                                        dblX = centroid.X
                                        dblY = centroid.Y

                                    Catch ex As Exception

                                    End Try

                                End If

                            End If

                            ' For example, (80.1, -40.2) becomes (-80.1, 40.2). Only the
                            ' representative point's signs are forced this way; the stored
                            ' vertices keep their own signs.
                            If dblY < 0 Then dblY *= -1 ' added to correct bad spatial reference values
                            If dblX > 0 Then dblX *= -1

                            ' Features with maxFeatures points or more, or with more than one
                            ' part, skip the geometry list and have xlong and ylat reset to 0.
                            If polyline.Length < maxFeatures And iNParts = 1 Then
                                Dim IMinX As Double = 999999999
                                Dim IMinY As Double = 999999999
                                Dim IMaxX As Double = -999999999
                                Dim IMaxY As Double = -999999999
                                Dim polylineZ(polyline.Length - 1) As PNT2D

                                Dim iPointCount As Integer = 0
                                Dim ipoint As New PNT2D

                                For Each ipoint In polyline
                                    iPointCount += 1
                                    If ipoint.X < IMinX Then IMinX = ipoint.X
                                    If ipoint.X > IMaxX Then IMaxX = ipoint.X
                                    If ipoint.Y < IMinY Then IMinY = ipoint.Y
                                    If ipoint.Y > IMaxY Then IMaxY = ipoint.Y

                                    polylineZ(iPointCount - 1).X = ipoint.X
                                    polylineZ(iPointCount - 1).Y = ipoint.Y

                                Next

                                If DataTableColumnExists(shpRow.Table, "xlong") And DataTableColumnExists(shpRow.Table, "ylat") Then
                                    If IsNumeric(dblX) And IsNumeric(dblY) Then
                                        shpRow.Item("xlong") = dblX
                                        shpRow.Item("ylat") = dblY
                                    Else
                                        shpRow.Item("xlong") = 0
                                        shpRow.Item("ylat") = 0
                                    End If
                                End If

                                ' The geometry list is built only when inserting, so an update
                                ' changes only the attributes and the position and leaves geolist
                                ' as it was.
                                If Not argUpdate Then
                                    If iShapeType = 5 Or iShapeType = 15 Then
                                        ' Both builders receive the unflipped first-part vertices
                                        ' together with the polygon or polyline kind, and only the
                                        ' list result is stored, in geolist.
                                        strWKTxml = toBytes.PointstoXML2(polylineZ, "polygon").ToString
                                        strWKT = toBytes.PointstoList2(polylineZ, "polygon")
                                    ElseIf iShapeType = 3 Or iShapeType = 13 Or iShapeType = 23 Then
                                        strWKTxml = toBytes.PointstoXML2(polylineZ, "polyline").ToString
                                        strWKT = toBytes.PointstoList2(polylineZ, "polyline")
                                    End If

                                    Try

                                        If DataTableColumnExists(shpRow.Table, "geolist") Then
                                            shpRow.Item("geolist") = strWKT
                                        End If

                                        ' Errors in measuring distance and area are swallowed so
                                        ' they cannot stop the row from loading.
                                        Dim iDistance As Integer = CInt(MeasureDistanceLL2(polylineZ))
                                        Dim dblArea As Double = GetArea2LL2(polylineZ)

                                        If iShapeType = 5 Then
                                        End If

                                    Catch exDist As Exception

                                    End Try

                                End If
                            Else
                                polyline = Nothing
                                If DataTableColumnExists(shpRow.Table, "xlong") And DataTableColumnExists(shpRow.Table, "ylat") Then
                                    shpRow.Item("xlong") = 0
                                    shpRow.Item("ylat") = 0
                                End If
                            End If

                        ElseIf iShapeType = 1 Or iShapeType = 11 Then
                            ' For point records, ReadDouble consumes the 8-byte record header and
                            ' ReadInt32 takes the record's shape type, which leaves the reader at
                            ' X and Y.
                            Dim dblSArea As Double = shpReader.ReadDouble()
                            Dim iNPoints As Integer = shpReader.ReadInt32()
                            dblX = shpReader.ReadDouble()
                            dblY = shpReader.ReadDouble()
                            ' PointZ (type 11) adds Z and M values, which are read and discarded.
                            If iShapeType = 11 Then
                                Dim dblz As Double = shpReader.ReadDouble()
                                dblz = shpReader.ReadDouble()
                            End If

                            Dim dblPX As Double = dblX
                            Dim dblPY As Double = dblY

                            ' Only rows whose enginetype is sbas are converted from WGS84 to
                            ' NAD83. Other points are stored as read, and points never get the
                            ' sign flip used for lines and polygons.
                            If bSBAS Then
                                If Not IsDBNull(dtr("enginetype")) Then
                                    If dtr("enginetype").ToString.ToLower = "sbas" Then

                                        Dim ptWGS84 As New PNT2D
                                        ptWGS84.X = dblX
                                        ptWGS84.Y = dblY

                                        Dim dblShiftX As Double
                                        Dim dblShiftY As Double
                                        Dim dblDShift As Double
                                        Dim ptNAD83 As New PNT2D
                                        ptNAD83 = WGS84toNAD83(ptWGS84, dblShiftX, dblShiftY, dblDShift)
                                        dblPX = ptNAD83.X
                                        dblPY = ptNAD83.Y

                                        ' The shifts are stored scaled by 1,000,000; for example,
                                        ' 0.0000025 becomes 2.5. dshift is stored unscaled.
                                        If bDX Then shpRow.Item("dx") = dblShiftX * 1000000
                                        If bDY Then shpRow.Item("dy") = dblShiftY * 1000000
                                        If bDShift Then shpRow.Item("dshift") = dblDShift

                                    Else
                                    End If
                                Else
                                End If
                            Else
                            End If

                            If DataTableColumnExists(shpRow.Table, "xlong") And DataTableColumnExists(shpRow.Table, "ylat") Then
                                shpRow.Item("xlong") = dblPX
                                shpRow.Item("ylat") = dblPY
                            End If

                            ' For example, the point (-80.5, 40.25) gives POINT (-80.5 40.25 0)
                            ' for pointz and POINT (-80.5 40.25) otherwise. The invariant culture
                            ' keeps a decimal point whatever the locale.
                            If strGeom.ToLower = "pointz" Then
                                strWKT = "POINT (" & dblPX.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & dblPY.ToString(System.Globalization.CultureInfo.InvariantCulture) & " 0)"
                            Else
                                strWKT = "POINT (" & dblPX.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & dblPY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                            End If
                            ' An exception while reading the geometry is only written to the debug
                            ' output, so the row keeps its attribute values and is still saved.
                            shpRow.Item("wkt_geometry") = strWKT

                        End If

                    Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                    End Try

                Else
                    ' A row that is not loaded still has its record passed over, so later rows
                    ' stay in step with their geometry. The content length is big-endian, in
                    ' 16-bit words.
                    Dim bytRecHeader() As Byte = shpReader.ReadBytes(8)
                    If bytRecHeader.Length = 8 Then
                        ' For example, header bytes 4 to 7 of 00 00 00 0A give 10 words, so 20
                        ' content bytes are skipped. A short read means the end of the file, and
                        ' nothing more is skipped.
                        Dim iContentLength As Integer = (CInt(bytRecHeader(4)) << 24) Or (CInt(bytRecHeader(5)) << 16) Or (CInt(bytRecHeader(6)) << 8) Or CInt(bytRecHeader(7))
                        shpReader.ReadBytes(iContentLength * 2)
                    End If
                End If

            End While

            ' This single Update writes added rows as inserts and changed rows as updates through
            ' the builder's commands. Nothing is written to the database before the loop finishes.
            da.Update(ds, "import")

            Dim strPicFolder As String = g_RootMediaMapFolder
            Dim strFeatureFolder As String = ""
            Dim iPix As Integer = 0
            For Each strMediaImage As String In lstMediaImages

                Dim strMediaItem() As String = strMediaImage.Split("|")
                ' The muid becomes a folder name under the media root, so values that are not a
                ' single plain name are skipped.
                If Not IsSingleFolderName(strMediaItem(0)) Then Continue For
                strFeatureFolder = strPicFolder & "\" & strMediaItem(0)

                If chkMediaImportPath.Checked = False Then
                    ' When the checkbox is clear, each stored path is treated as relative to
                    ' txtMediaImportPath, and its leading backslashes are removed before joining.
                    strMediaItem(1) = CheckforSlash(txtMediaImportPath.Text) & strMediaItem(1).TrimStart("\")
                End If

                Try
                    If System.IO.File.Exists(strMediaItem(1)) Then

                        Dim strMediafolder As String
                        Dim strMediafile As String
                        ' GetFileName fills strMediafile through its argument, and only that file
                        ' name is used to name the copy.
                        GetFileName(strMediaItem(1), strMediafile, strMediafolder)

                        CreateFolder(strFeatureFolder)
                        ' The copy overwrites any existing file with the same name. A failed copy
                        ' is ignored and is not counted in iPix.
                        System.IO.File.Copy(strMediaItem(1), strFeatureFolder & "\" & strMediafile, True)
                        iPix += 1

                    End If
                Catch ex As Exception

                End Try

            Next

            ListBox1.Items.Add("Medialist: " & lstMediaImages.Count.ToString)

            ListBox1.Items.Add("MediaProcessed: " & iPix.ToString)

        Catch ex As Exception
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        Finally
            ' The connection was created inline, so it is reached through SelectCommand and
            ' disposed before the adapter.
            If shpReader IsNot Nothing Then shpReader.Close()
            If cb IsNot Nothing Then cb.Dispose()
            If da IsNot Nothing Then
                If da.SelectCommand IsNot Nothing AndAlso da.SelectCommand.Connection IsNot Nothing Then da.SelectCommand.Connection.Dispose()
                da.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Accepts a name only if it can stand as one folder under another path: it must not be
    ''' Nothing, . or .., must contain no invalid file-name characters (which include the path
    ''' separators), and must come back unchanged from Path.GetFileName. For example, a GUID string
    ''' passes, while ..\x and a\b are rejected.
    ''' </summary>
    Private Function IsSingleFolderName(ByVal strName As String) As Boolean
        If strName Is Nothing Then Return False
        If strName = "." Or strName = ".." Then Return False
        If strName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then Return False
        Return String.Equals(Path.GetFileName(strName), strName, StringComparison.Ordinal)
    End Function

End Class
