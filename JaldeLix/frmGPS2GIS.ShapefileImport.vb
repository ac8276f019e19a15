' Imports shapefile features into a SQL Server table. The .dbf attribute rows in the temp folder
' drive a loop, and a BinaryReader walks the .shp records in the same order, one record per
' attribute row. Each row gets a muid_g key from the .dbf, from a mapped field or as a new GUID.
' That key either updates a matching table row or inserts a new one, depending on the update flag.
' Attribute values follow the column mapping in DataGridView3, coordinates go to xlong/ylat and
' geometry text to geolist; after the adapter writes the table back, SQL rebuilds geom from
' geolist and media files named in the .dbf are copied into per-muid folders.
Imports System.IO
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Xml
Imports System.Data.DataRowExtensions


Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    ' =================================================================================================================
    ' Section:      Shape Import
    '               Master routine: UpdateTableSHP()
    '
    ' =================================================================================================================
    Private Sub UpdateTableSHP(ByVal argUpdate As Boolean)
        ' argUpdate selects the mode: True only rewrites table rows whose muid_g matches an
        ' incoming feature, False only adds rows for keys not yet in the table; incrementbysubid
        ' counts the rows taken by either mode.
        Dim incrementbysubid As Integer
        ' br is declared outside the Try so the Finally block can close the .shp stream whichever
        ' way the import ends.
        Dim br As BinaryReader = Nothing

        Try
            ' ==========================================================
            ' a cleaner version of running the shape import 
            ' routine
            ' ==========================================================
            Dim ds As DataSet
            Dim dc As DataColumn
            Dim dr As DataRow
            Dim i As Integer

            Dim p As PNT2D

            Dim muidExists As Boolean                       ' check if field exists

            ' =============================================================================
            '           GET THE IMPORT TABLE COLUMNS 
            ' =============================================================================
            Dim CS2 As String = g_CS

            Dim SQL As String = ""
            ' The name is built as database.dbo.[name]; doubling any ] keeps a bracket in the
            ' combo text from ending the quoted identifier.
            Dim TableName As String = g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]"

            ' This first full read supplies only the column list and the existing muid_g keys. The
            ' target must have a muid_g column, since dr("muid_g") below throws otherwise and the
            ' whole import ends in the outer Catch.
            ds = GetODBCDataSet(CS2, "select * from " & TableName, cboTargetFeature.Text)

            ' if the tablename changes, by the way tablename
            ' is generic here, the name changes for each table, then
            ' the system auto creates the new points table and resets the flag TableUpdated

            SQL = "select "
            ' Builds an explicit select list that leaves out spatial columns named geometry, geo,
            ' geom or shape, so the adapter below never reads or writes them; geom is filled
            ' afterwards by SQL from geolist.
            For Each dc In ds.Tables(0).Columns
                Select Case dc.Caption.ToLower
                    Case "geometry", "geo", "geom", "shape"

                    Case Else
                        SQL += "[" & dc.Caption.Replace("]", "]]") & "], "

                End Select

            Next
            ' The two trims drop the trailing space and then the trailing comma, e.g. "select [a],
            ' [b], " becomes "select [a], [b]".
            SQL = SQL.Trim
            SQL = SQL.Trim(","c)
            SQL += " from " & TableName

            ' get rows that have something in muid_g
            Dim muid_glist As New List(Of String)
            Dim rowid As New List(Of Integer)

            i = 0
            ' muid_glist and rowid run in parallel: entry k holds a non-null key and the position
            ' of its row in this result. If a key occurs twice, IndexOf later finds only the
            ' first, so the other row is never updated.
            For Each dr In ds.Tables(0).Rows
                If Not IsDBNull(dr("muid_g")) Then
                    muid_glist.Add(CType(dr("muid_g"), String))
                    rowid.Add(i)
                End If
                i += 1
            Next

            ' dump the no longer necessary dataset
            ds = Nothing

            ' ---------------------------------------------
            ' open the Shape Table Odbc Dataset
            ' ---------------------------------------------
            Dim OdbcShapeDA As New OdbcDataAdapter(SQL, New OdbcConnection(CS2))
            Dim ShapeDS As New DataSet
            ' The rowid positions recorded above are used as indexes into this table, which relies
            ' on both selects returning the rows in the same order.
            OdbcShapeDA.Fill(ShapeDS, "import")
            ' The command builder derives its insert and update commands from the same
            ' geometry-free select, quoting names in brackets to match the select list.
            Dim OdbcShapeCB As New OdbcCommandBuilder(OdbcShapeDA)
            OdbcShapeCB.QuotePrefix = "["
            OdbcShapeCB.QuoteSuffix = "]"

            ' get all of the rows, this is the new shape table with the feature class dumped
            Dim importTable As DataTable = ShapeDS.Tables(0)
            If Not importTable Is Nothing Then
                ListBox1.Items.Add(cboTargetFeature.Text & " Opened for update")
            End If

            ' ======================================================================
            ' read through the Shape and find the points to update
            ' brute force, read every single point in the file
            ' and find all points with the same joining mouid_g
            ' and the geometry
            ' ======================================================================
            Dim iMaxArray As Integer = 5000

            Dim toBytes As New clsToByteArray
            ' The .shp main header is 100 bytes: 32 skipped bytes, the file-wide shape type as a
            ' little-endian Int32, then 64 more bytes, leaving the stream at the first record
            ' header.
            br = New BinaryReader(File.OpenRead(g_RootData & "\_Temp\temp.shp"))
            br.ReadBytes(32)
            Dim shapetype As Integer = br.ReadInt32
            br.ReadBytes(64)

            muidExists = False
            Dim AddAdditional As Boolean = True             ' add additional fields if exist

            ' nx and ny carry the current record's coordinates; they are reset for each written
            ' row and end up in xlong and ylat.
            Dim nz As Double = 0        ' zValue
            Dim ny As Double            ' yStart
            Dim nx As Double            ' xStart
            Dim bpoint As Double

            ' initialize a reader
            Dim dsSHPH As DataSet = GetDBFDataSet(g_RootData & "\_temp", "select * from temp")
            Dim reader As DataTableReader = dsSHPH.CreateDataReader()

            ' create a media path list for import of images
            Dim medialist As New List(Of String)
            Dim mediafields As New List(Of String)
            If Not dsSHPH Is Nothing Then
                For Each dc In dsSHPH.Tables(0).Columns
                    ' The lowercased caption is compared with the lowercased text, so letter case
                    ' does not matter. An empty field matches every column.
                    If dc.Caption.ToLower.StartsWith(txtMediaField.Text.ToLower) Then
                        mediafields.Add(dc.Caption)
                    End If
                Next
            End If

            ListBox1.Items.Add("Data Reader Created")

            Dim updateRow As Boolean = False

            ' muidExists is true when the .dbf has a muid_g column in any letter case. Otherwise
            ' the grid mapping for muid_g supplies the key.
            muidExists = DataTableColumnExists(reader.GetSchemaTable, "muid_g")

            ' This scan repeats the column check by exact lowercased name and can only turn
            ' muidExists on.
            For i = 0 To reader.FieldCount - 1
                If reader.GetName(i).ToLower = "muid_g" Then
                    muidExists = True
                End If
            Next

            ' Address splitting into gsnum and gsstreet runs only when the target table has all
            ' three of address, gsnum and gsstreet.
            If Not DataTableColumnExists(importTable, "address") Then AddAdditional = False
            If Not DataTableColumnExists(importTable, "gsnum") Then AddAdditional = False
            If Not DataTableColumnExists(importTable, "gsstreet") Then AddAdditional = False

            Dim mapfield As String = ""
            Dim useMapField As Boolean = False
            Dim muid As String
            While reader.Read

                mapfield = ""

                ' =====================================================================================
                '   FIND THE MUID_G
                ' =====================================================================================
                muid = ""
                ' Key source, in order: the .dbf's own muid_g (null gives an empty key), else the
                ' .dbf field mapped to muid_g in DataGridView3, else a new GUID.
                If muidExists Then
                    If Not IsDBNull(reader("muid_g")) Then
                        muid = CStr(reader("muid_g"))
                    Else
                        muid = ""
                    End If
                Else
                    useMapField = False
                    ' Every grid row named muid_g is checked with no early exit, so if several
                    ' exist the last usable mapping wins; a mapping of empty or none leaves
                    ' useMapField off and a GUID is made.
                    For Each r1 As System.Windows.Forms.DataGridViewRow In DataGridView3.Rows
                        If r1.Cells(0).Value.ToString.ToLower = ("muid_g") Then
                            mapfield = r1.Cells(1).Value.ToString
                            If Not mapfield = "" And Not mapfield.ToLower = "none" Then
                                useMapField = True
                                If Not IsDBNull(reader.Item(mapfield)) Then
                                    muid = CStr(reader.Item(mapfield))
                                Else
                                    muid = ""
                                End If
                            End If
                        End If
                    Next

                    ' no muid usually then assign one if its a point
                    If Not useMapField Then
                        ' create a GUID.
                        Dim newId As Guid = Guid.NewGuid()
                        ' Create the string representation.
                        muid = newId.ToString()
                    End If
                End If

                ' ------------------------------------------------------------------------------------------
                ' try to find a row to update with the muid 
                ' ------------------------------------------------------------------------------------------
                Dim rowindex As Integer = muid_glist.IndexOf(muid)
                ' Mode table: key found with argUpdate True updates the existing row, key missing
                ' with argUpdate False adds a row, and the other two cases skip the row. With keys
                ' A and B in the table and incoming A and C, update mode touches A only and insert
                ' mode adds C only.
                updateRow = False
                If rowindex >= 0 Then
                    If rowindex >= 0 Then
                        If argUpdate = True Then updateRow = True
                    Else
                        If argUpdate = False Then updateRow = True
                    End If
                Else
                    If argUpdate = False Then updateRow = True
                End If

                ' ------------------------------------------------------------------------------------------
                '   UPDATE EXISTING ROW - attributes and geometry
                ' ------------------------------------------------------------------------------------------
                If updateRow Then

                    ' add a new row if not exists
                    If rowindex >= 0 Then
                        If rowindex >= 0 Then
                            ' rowid turns the key's list position back into the row position
                            ' captured from the first read.
                            dr = importTable.Rows(rowid(rowindex))
                        Else
                            dr = importTable.Rows.Add
                            If DataTableColumnExists(importTable, "created") Then dr("created") = Date.Now()
                            If DataTableColumnExists(importTable, "costfactor") Then dr("costfactor") = 1.0
                        End If
                    Else
                        ' New rows get a created timestamp when that column exists; muid_g is
                        ' filled further down.
                        dr = importTable.Rows.Add
                        If DataTableColumnExists(importTable, "created") Then dr("created") = Date.Now()
                    End If

                    ' vertices in tact, names are matching thru this routine
                    nx = 0
                    ny = 0

                    incrementbysubid += 1

                    ' Each non-empty media field value is queued as "muid|value" for copying after
                    ' the table update; the value is a file path, relative or full depending on
                    ' chkMediaImportPath.
                    For Each fieldName As String In mediafields
                        If Not IsDBNull(reader(fieldName)) Then
                            If reader(fieldName).ToString <> "" Then
                                medialist.Add(muid & "|" & reader(fieldName))
                            End If
                        End If
                    Next

                    ' Loop thru the rows and create an XML File from the Shape File
                    '       CREATE NEW ROW IN OUTPUT POINTS TABLE
                    For Each dc In dr.Table.Columns
                        ' geometry, geometrytype, muid_g and gsid are never taken from the
                        ' mapping; muid_g is written from the key below.
                        Select Case dc.Caption.ToLower
                            Case "geometry", "geometrytype"
                            Case "muid_g"       ' critical - NEVER UPDATE THIS, KEY VARIABLE
                            Case "gsid"       ' critical - NEVER UPDATE THIS, KEY VARIABLE
                            Case Else
                                ' GENERIC AUTO-MAPPED MAPPED SINGLE VALUES - DON'T NEED FOR COGO POINTS
                                For Each r1 As System.Windows.Forms.DataGridViewRow In DataGridView3.Rows
                                    ' Grid column 0 holds the target column name, matched without
                                    ' regard to case, column 1 the .dbf field to read, and column
                                    ' 2 a fixed default used when column 1 is none.
                                    If dc.Caption.ToLower = r1.Cells(0).Value.ToString.ToLower Then
                                        Dim mapname As String = r1.Cells(1).Value.ToString
                                        If Not mapname.ToLower = "none" Then
                                            ' A null .dbf value leaves the column untouched;
                                            ' either way the Exit For below stops at the first
                                            ' grid row for this column.
                                            If Not IsDBNull(reader.Item(mapname)) Then
                                                Select Case dc.DataType.Name.ToLower
                                                    Case "datetime"
                                                        ' Text that does not parse as a date falls back to a
                                                        ' leading year: "1987 est." gives "1987", which is
                                                        ' above 1900 and becomes 01/01/1987; "n/a" or a year
                                                        ' of 1900 or less leaves the column unchanged.
                                                        If IsDate(reader.Item(mapname).ToString) Then
                                                            dr(dc.Caption) = reader.Item(mapname).ToString
                                                        ElseIf reader.Item(mapname).ToString.Length >= 4 Then
                                                            ' person entered just year try year only
                                                            Dim sDate As String = reader.Item(mapname).ToString.Substring(0, 4)
                                                            If (Val(sDate)) > 1900 Then
                                                                sDate = "01/01/" & sDate
                                                                If IsDate(sDate) Then
                                                                    dr(dc.Caption) = sDate
                                                                End If
                                                            Else
                                                            End If
                                                        End If
                                                    Case "double", "integer", "int16", "int32"
                                                        ' Val reads the leading numeric part of the text, so
                                                        ' "12.5 ft" stores 12.5 and non-numeric text stores
                                                        ' 0.
                                                        dr(dc.Caption) = Val(reader.Item(mapname))
                                                    Case Else
                                                        dr(dc.Caption) = reader.Item(mapname).ToString
                                                        Dim gsnum As Integer = 0
                                                        Dim gsstreet As String = ""
                                                        If AddAdditional Then
                                                            ' The imported address is split by SplitAddress into
                                                            ' a house number and a street, written to gsnum and
                                                            ' gsstreet.
                                                            If dc.Caption.ToLower = "address" Then
                                                                ' update the additional fields
                                                                SplitAddress(CStr(dr(dc.Caption)), gsnum, gsstreet)

                                                                dr("gsnum") = gsnum
                                                                dr("gsstreet") = gsstreet
                                                            End If
                                                        End If
                                                End Select
                                            End If
                                            Exit For
                                        Else
                                            ' With a mapping of none, column 2 supplies one
                                            ' constant for every imported row, converted by the
                                            ' same rules; there is no Exit For here, so a later
                                            ' grid row for the same column can still apply.
                                            If r1.Cells(2).Value <> "" Then
                                                Select Case dc.DataType.Name.ToLower
                                                    Case "datetime"
                                                        If IsDate(r1.Cells(2).Value.ToString) Then
                                                            dr(dc.Caption) = r1.Cells(2).Value.ToString
                                                        ElseIf r1.Cells(2).Value.ToString.Length >= 4 Then
                                                            ' person entered just year try year only
                                                            Dim sDate As String = r1.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                            If (Val(sDate)) > 1900 Then
                                                                sDate = "01/01/" & sDate
                                                                If IsDate(sDate) Then
                                                                    dr(dc.Caption) = sDate
                                                                End If
                                                            Else
                                                            End If
                                                        End If

                                                    Case "double", "integer", "int16", "int32"
                                                        dr(dc.Caption) = Val(r1.Cells(2).Value.ToString)
                                                    Case Else
                                                        dr(dc.Caption) = r1.Cells(2).Value.ToString
                                                End Select

                                            End If
                                        End If
                                    End If
                                Next
                        End Select

                    Next


                    ' ==============================================================
                    ' most important are the founds and the geometry
                    ' ==============================================================
                    If DataTableColumnExists(dr.Table, "lastupdated") Then dr("lastupdated") = Date.Now()
                    If DataTableColumnExists(dr.Table, "muid_g") Then dr("muid_g") = muid     ' IMPORTANT guid, joins the incoming guid

                    ' xlong and ylat start at 0 and are overwritten by the geometry branch below.
                    If DataTableColumnExists(dr.Table, "xlong") Then dr("xlong") = nx
                    If DataTableColumnExists(dr.Table, "ylat") Then dr("ylat") = ny

                    ' the main shape variables
                    Dim pXML As String = ""
                    Dim pList As String = ""

                    ' A failure while reading one record's geometry goes to the debug output and
                    ' the row keeps the values set so far.
                    Try
                        ' By the shapefile standard, 3, 13 and 23 are PolyLine, PolyLineZ and
                        ' PolyLineM, and 5 and 15 are Polygon and PolygonZ. shapetype is the
                        ' file-wide value, so every record is read with that layout.
                        If shapetype = 5 Or shapetype = 3 Or shapetype = 13 Or shapetype = 15 Or shapetype = 23 Then
                            ' ===================================================================================
                            '       P O L Y G O N, M U L T I P O L Y 
                            '       C A L C  P O I N T S - C E N T E R O I D
                            ' ===================================================================================
                            br.ReadInt32()
                            ' The record header holds a big-endian record number, read and
                            ' dropped, and a big-endian content length in 16-bit words;
                            ' NetworkToHostOrder swaps the bytes and *2 gives bytes, e.g. 120
                            ' words is 240 bytes.
                            Dim contentBytes As Integer = System.Net.IPAddress.NetworkToHostOrder(br.ReadInt32) * 2
                            ' The content starts with the record's own shape type, read into
                            ' nTPoints and later reused as a counter, followed by a 32-byte
                            ' bounding box.
                            Dim nTPoints As Integer = br.ReadInt32
                            br.ReadBytes(32)
                            Dim nParts As Integer = br.ReadInt32
                            Dim nPPoints As Integer = br.ReadInt32
                            ' The parts array holds each part's start index. The start of part 1
                            ' equals the point count of part 0, so nMin ends as the first part's
                            ' size, or all points when there is one part; e.g. parts [0, 40] with
                            ' 60 points gives nMin 40.
                            Dim nMin As Integer = nPPoints      ' uses the first point of the count, actually all the first points
                            For p1 As Integer = 0 To nParts - 1
                                Dim pCount As Integer = br.ReadInt32()
                                If p1 = 1 Then
                                    nMin = pCount
                                End If
                            Next
                            If nParts > 1 Then
                                ' load the first part
                            End If
                            ' Only the first part is kept in ar, but every vertex is read so the
                            ' stream reaches the end of the XY data.
                            Dim ar(nMin - 1) As PNT2D
                            For i = 0 To nPPoints - 1
                                nx = br.ReadDouble
                                ny = br.ReadDouble

                                ' load the first part of the points for the area
                                If i < nMin Then
                                    ar(i).X = nx
                                    ar(i).Y = ny
                                End If
                            Next


                            ' z values and any m values follow all the points - required to skip past
                            If shapetype = 13 Or shapetype = 15 Then
                                ' For Z types, everything after the 44 fixed bytes (type, box, two
                                ' counts), the parts array and the XY pairs is skipped. With 1
                                ' part and 8 points in a 256-byte record: 256 − (44 + 4 + 128) =
                                ' 80 bytes, the Z range plus 8 Z values.
                                br.ReadBytes(contentBytes - (44 + 4 * nParts + 16 * nPPoints))
                            End If

                            ' m values - required to skip past
                            If shapetype = 23 Then
                                ' PolyLineM records carry an M range of two doubles, then one M
                                ' per point, all read only to move past them.
                                Dim mvalue As Double = br.ReadDouble
                                mvalue = br.ReadDouble
                                For i = 0 To nPPoints - 1
                                    mvalue = br.ReadDouble
                                Next
                            End If

                            If Not ar Is Nothing Then
                                ' Polylines take a midpoint along the line and polygons a
                                ' centroid. Type 23 gets neither, and a failing helper is ignored,
                                ' so in those cases nx and ny stay at the last vertex read.
                                If shapetype = 3 Or shapetype = 13 Then
                                    Try
                                        p = GetMidPointofPolyline2(ar)
                                        nx = p.X
                                        ny = p.Y
                                    Catch ex As Exception

                                    End Try
                                ElseIf shapetype = 5 Or shapetype = 15 Then
                                    Try
                                        p = FindCentroid2(ar)
                                        nx = p.X
                                        ny = p.Y

                                    Catch ex As Exception

                                    End Try
                                End If
                            End If

                            ' Signs are forced so y is never negative and x never positive: (12.5,
                            ' −45.1) becomes (−12.5, 45.1).
                            If ny < 0 Then
                                ny = ny * -1
                            End If
                            If nx > 0 Then
                                nx = nx * -1
                            End If

                            ' ============================================
                            ' find the MBR for the Polygon
                            ' ============================================
                            If ar.Length < iMaxArray And nParts = 1 Then
                                ' Running bounds: bl and tr collect min and max X, br1 and tl min
                                ' and max Y; the sentinels give way on the first point.
                                Dim bl As Double = 999999999.0
                                Dim br1 As Double = 999999999.0
                                Dim tr As Double = -999999999.0
                                Dim tl As Double = -999999999.0
                                Dim p22(ar.Length - 1) As PNT2D
                                ' nTPoints is reset and reused as the fill index for p22, which
                                ' ends as a copy of ar.
                                nTPoints = 0
                                For Each p1 As PNT2D In ar
                                    nTPoints += 1
                                    If p1.X < bl Then
                                        bl = p1.X
                                    End If
                                    If p1.X > tr Then       ' most ne
                                        tr = p1.X
                                    End If
                                    If p1.Y < br1 Then
                                        br1 = p1.Y
                                    End If
                                    If p1.Y > tl Then       ' most nw
                                        tl = p1.Y
                                    End If
                                    ' load the points from Location to Length into the area array
                                    p22(nTPoints - 1).X = p1.X
                                    p22(nTPoints - 1).Y = p1.Y
                                Next

                                ' add the centroid/centerpoint to the Polyon instead of the first point
                                ' NOTE: the x,y are already setup thru the polygon calc

                                If DataTableColumnExists(dr.Table, "xlong") And DataTableColumnExists(dr.Table, "ylat") Then
                                    If IsNumeric(nx) And IsNumeric(ny) Then
                                        dr("xlong") = nx
                                        dr("ylat") = ny
                                    Else
                                        dr("xlong") = 0
                                        dr("ylat") = 0
                                    End If
                                End If

                                ' Geometry text is built only in insert mode; an update run
                                ' refreshes attributes and xlong/ylat but leaves the stored
                                ' geolist as it was.
                                If Not argUpdate Then

                                    ' where do you put this back into the row, than write the row ?
                                    '       START WITH POINTS, ADD THE POLYGON LATER
                                    If shapetype = 5 Or shapetype = 15 Then
                                        ' The file shape type picks the polygon or polyline label
                                        ' passed to the text builders.
                                        pXML = toBytes.PointstoXML2(p22, "polygon").ToString
                                        pList = toBytes.PointstoList2(p22, "polygon")
                                    ElseIf shapetype = 3 Or shapetype = 13 Or shapetype = 23 Then
                                        pXML = toBytes.PointstoXML2(p22, "polyline").ToString
                                        pList = toBytes.PointstoList2(p22, "polyline")
                                    End If

                                    ' Errors while writing geolist or measuring are ignored so the
                                    ' row is still kept.
                                    Try
                                        If DataTableColumnExists(dr.Table, "geolist") Then
                                            dr("geolist") = pList
                                        End If

                                        ' Calc Area and Distance
                                        Dim tDist2 As Double = CInt(MeasureDistanceLL2(p22))
                                        Dim tArea2 As Double = GetArea2LL2(p22)

                                        If shapetype = 5 Then

                                        End If

                                    Catch ex As Exception

                                    End Try
                                End If

                            Else
                                ar = Nothing

                                If DataTableColumnExists(dr.Table, "xlong") And DataTableColumnExists(dr.Table, "ylat") Then
                                    dr("xlong") = 0
                                    dr("ylat") = 0
                                End If
                            End If


                        ElseIf shapetype = 1 Or shapetype = 11 Then
                            ' 1   POINT
                            ' 11  POINT Z
                            ' 21  POINT M

                            bpoint = br.ReadDouble
                            ' bpoint above took the 8-byte record header (number and length) in
                            ' one read; i2 receives the record's own shape type before X and Y.
                            Dim i2 As Integer = br.ReadInt32
                            nx = br.ReadDouble
                            ny = br.ReadDouble

                            ' PointZ records carry Z and M after X and Y; both are read only to
                            ' move past them.
                            If shapetype = 11 Then
                                bpoint = br.ReadDouble
                                bpoint = br.ReadDouble
                            End If

                            If DataTableColumnExists(dr.Table, "xlong") And DataTableColumnExists(dr.Table, "ylat") Then
                                dr("xlong") = nx
                                dr("ylat") = ny
                            End If
                            ' Points are stored as text such as point (-71.06 42.36), which the
                            ' STGeomFromText update below parses.
                            pList = "point" & " (" & nx.ToString & " " & ny.ToString & ")"
                            dr("geolist") = pList
                        End If

                    Catch ex As Exception
                        Debug.WriteLine(ex.Message)
                        Exit Try
                    End Try
                Else
                    ' skip this row's shape record so the next row reads its own geometry
                    br.ReadInt32()
                    ' The content length is in big-endian 16-bit words, so a value of 10 skips 20
                    ' bytes, exactly one record body after its header.
                    br.ReadBytes(System.Net.IPAddress.NetworkToHostOrder(br.ReadInt32) * 2)
                End If
            End While

            ' One Update call sends modified rows through the builder's update commands and added
            ' rows through its insert commands, after all records are read.
            OdbcShapeDA.Update(ShapeDS, "import")

            ' geom is rebuilt for the whole table from geolist with SRID 4269, and MakeValid runs
            ' only when that first statement reports success.
            If shapetype > 0 Then
                Dim cs As New clsSQLTools

                Dim sql1 As String = "update " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "] set geom = geometry::STGeomFromText(GEOLIST, 4269)"

                If cs.UpdateODBCTable2(CS2, cboTargetFeature.Text, sql1) Then
                    sql1 = "update " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "] set geom = geom.MakeValid()"
                    cs.UpdateODBCTable2(CS2, cboTargetFeature.Text, sql1)
                End If
            End If

            ' =============================================================
            ' Disk Media Fetch for the Image Media
            ' from the shape file, assumes Shp import from Shape
            ' =============================================================
            Dim mediafilepath As String = g_RootMediaMapFolder
            Dim destfile As String = ""
            Dim counterCopied As Integer = 0
            ' Each queued entry splits at | into the muid, which names the destination folder, and
            ' the source path.
            For Each r As String In medialist
                Dim words() As String = r.Split("|"c)
                destfile = mediafilepath & "\" & words(0)

                ' if i didn't check, at the attachment path, then allow full path
                If Not chkMediaImportPath.Checked Then
                    words(1) = CheckforSlash(txtMediaImportPath.Text) & words(1).TrimStart("\"c)
                End If

                Try
                    If File.Exists(words(1)) Then
                        Dim filenamePart1 As String
                        Dim filenamePart2 As String
                        GetFileName(words(1), filenamePart1, filenamePart2)

                        ' Both paths are normalized with GetFullPath. The copy goes ahead only
                        ' when the folder and the target file resolve under the media root, so a
                        ' key or file name containing .. cannot place the copy elsewhere; entries
                        ' that fail this check are skipped and not counted.
                        Dim mediaRoot As String = Path.GetFullPath(mediafilepath & "\")
                        Dim destfolder As String = Path.GetFullPath(destfile & "\")
                        Dim destpath As String = Path.GetFullPath(destfile & "\" & filenamePart1)
                        If destfolder.StartsWith(mediaRoot, StringComparison.OrdinalIgnoreCase) AndAlso
                           destpath.StartsWith(mediaRoot, StringComparison.OrdinalIgnoreCase) Then
                            CreateFolder(destfile)

                            ' A file of the same name is overwritten; a copy error for one entry
                            ' is ignored and the loop goes on.
                            File.Copy(words(1), destpath, True)
                            counterCopied += 1
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next
            ' The two counts differ by entries whose file was missing, resolved outside the root
            ' or failed to copy.
            ListBox1.Items.Add("Medialist: " & medialist.Count.ToString)
            ListBox1.Items.Add("MediaProcessed: " & counterCopied.ToString)

        Catch ex As Exception
            ' An error outside the per-record and per-file handlers ends the import here; if it
            ' comes before OdbcShapeDA.Update, none of the row changes are written.
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")

        Finally
            ' Closing the reader also closes the .shp file stream opened by File.OpenRead.
            If br IsNot Nothing Then br.Close()
        End Try

    End Sub

End Class
