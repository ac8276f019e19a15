' Imports records from an XML file into a SQL Server table over ODBC, then copies each record's
' media files into a per-record folder. UpdateTableXML refreshes the table's text geometry column
' from geom and loads the table, without geom, into a DataSet. It then reads the XML rows and
' matches each one on its muid_g key against the keys already in the table. Mapped and default
' values from DataGridView3, plus a well-known-text geometry, go into the matched or new rows; the
' adapter saves the changes and SQL rebuilds geom from that text. IsInsideFolder keeps each media
' copy under the media root folder.
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.DateTime
Imports System.Data.Odbc
Imports System.Xml
Imports DotSpatial.Projections
Imports DotSpatial.Topology
Imports System.Math
Imports System.Convert
Imports MapSync.GeoLib.CoordinateSystems
Imports MapSync.GeoLib.CoordinateTransformation
Imports Newtonsoft.Json
Imports System.Linq

Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When argUpdate is True, only XML rows whose key already exists in the table are written,
    ''' into the existing row. When False, only rows with an unknown key are written, as new rows.
    ''' Progress and errors go to ListBox1, and any exception aborts the rest of the import,
    ''' including the media copy.
    ''' </summary>
    Private Sub UpdateTableXML(ByVal argUpdate As Boolean)
        Dim intCount As Integer
        Dim sql As String
        Dim gpsID As String
        Dim x, y As Double
        Dim writeRecord As Boolean
        Dim cmdBuilder As OdbcCommandBuilder
        Dim toBytes As clsToByteArray
        Dim g_CS As String
        Dim adp As OdbcDataAdapter
        Dim reader As DataTableReader
        Dim exportDS As DataSet
        Dim dst As DataSet
        Dim dtb As DataTable
        Dim chk_name As Boolean
        Dim gpsIDList As List(Of String)
        Dim matchid As Integer
        Dim mediafile As String
        Dim records As Integer
        Dim gpsGeometryType As String
        Dim gpsNewGuid As Guid
        Dim gpsMuidGField As Boolean
        Dim f As Integer
        Dim gpsgeom As PNT2D()
        Dim geoText As String
        Dim newRow As DataRow
        Dim gpsrecnum As List(Of Integer)
        Dim record_count As Integer
        Dim currColName As String
        Dim currGpsFile As String
        Dim targetDataType As String
        Dim dr As DataRow
        Dim sql_1 As String
        Dim fld_meta As clsSQLTools
        Dim fld_meta2 As clsSQLTools
        Dim sql_2 As String
        Dim dataCol As DataColumn
        Dim dgvr As DataGridViewRow
        Dim currRowTargetField As String
        Dim currgpsdate As String
        Dim strDefaultValue As String
        Dim redCornerX As Integer
        Dim arrScan As String()
        Dim dirroot As String
        Dim mediaCount As Integer
        Dim shortFile As String
        Dim shortPath As String
        Dim usedGpsIdField As Boolean
        Dim gpsMediaColumnList As List(Of String)
        Dim MediaGUSIDList As List(Of String)
        Dim xmlSettings As XmlReaderSettings


        Try

            g_CS = modJaldeLix.g_CS
            sql = ""
            ' This first read is used only to check for geolist and to collect the existing keys
            ' and the column list. A "]" in the table name is doubled so it stays inside the
            ' bracketed identifier.
            exportDS = GetODBCDataSet(g_CS, "select * from " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", cboTargetFeature.Text)
            If Not DataTableColumnExists(exportDS.Tables(0), "geolist") Then
                'create the addfield class and update the geolist column in the target table
                fld_meta = New clsSQLTools
                ' geolist holds the geometry as text so it can travel through the ODBC DataSet. It
                ' is added as an unlimited string, filled from each row's geom, and then the table
                ' is re-read so the new column is present.
                fld_meta.AddField(g_CS, g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", "geolist", "string", "max")
                sql_1 = "update " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "] set geolist = geom.ToString()"
                fld_meta.UpdateODBCTable2(g_CS, g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", sql_1)
                fld_meta = Nothing
                exportDS = GetODBCDataSet(g_CS, "select * from " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", cboTargetFeature.Text)
            Else
                'update the geolist column
                fld_meta2 = New clsSQLTools
                ' Refreshing geolist from geom keeps the text of existing rows in step with their
                ' geometry, since geom is later rebuilt from geolist for the whole table.
                sql_2 = "update " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "] set geolist = geom.ToString()"
                fld_meta2.UpdateODBCTable2(g_CS, g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", sql_2)
                fld_meta2 = Nothing
            End If
            sql = "select "

            ' The select list names every column except geom, so the adapter never loads the
            ' spatial type. Trim and then Trim(",") remove the trailing ", " left after the last
            ' column.
            For Each dataCol In exportDS.Tables(0).Columns
                If dataCol.Caption.ToLower <> "geom" Then sql = sql & dataCol.Caption & ", "
            Next dataCol
            sql = sql.Trim
            sql = sql.Trim(","c)
            sql = sql & " from " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]"
            gpsIDList = New List(Of String)
            gpsrecnum = New List(Of Integer)
            records = 0
            ' gpsIDList holds the muid_g of each existing row with a non-null key, and its IndexOf
            ' is how XML rows are matched to table rows. Table rows with a null key can never be
            ' matched.
            For Each dr In exportDS.Tables(0).Rows
                If Not IsDBNull(dr.Item("muid_g")) Then
                    gpsIDList.Add(dr.Item("muid_g"))
                    gpsrecnum.Add(records)
                End If

                records += 1
            Next dr
            exportDS = Nothing

            ' The command builder derives insert and update commands from this select, with
            ' bracket quoting for names. Those are the commands adp.Update uses after the loop.
            adp = New OdbcDataAdapter(sql, New OdbcConnection(g_CS))
            dst = New DataSet
            adp.Fill(dst, "import")
            cmdBuilder = New OdbcCommandBuilder(adp)
            cmdBuilder.QuotePrefix = "["
            cmdBuilder.QuoteSuffix = "]"
            dtb = dst.Tables(0)
            If Not dtb Is Nothing Then
                ListBox1.Items.Add(cboTargetFeature.Text & " Opened for update")
            End If
            record_count = 5000


            toBytes = New clsToByteArray
            gpsMuidGField = False
            chk_name = True
            exportDS = New DataSet
            xmlSettings = New XmlReaderSettings
            ' A DTD in the file makes reading throw, and no external resources are resolved.
            ' ReadSchema takes the column types from the schema inside the file, and only the
            ' first table is imported.
            xmlSettings.DtdProcessing = DtdProcessing.Prohibit
            xmlSettings.XmlResolver = Nothing
            Using xmlIn As XmlReader = XmlReader.Create(txtExportFolder.Text & "\" & cboExportFiles.Text, xmlSettings)
                exportDS.ReadXml(xmlIn, XmlReadMode.ReadSchema)
            End Using
            reader = exportDS.Tables(0).CreateDataReader
            MediaGUSIDList = New List(Of String)
            gpsMediaColumnList = New List(Of String)
            ' Source columns whose name begins with the media-field prefix hold file paths to copy
            ' for each imported row.
            If Not exportDS Is Nothing Then
                For Each dataCol In exportDS.Tables(0).Columns
                    ' The caption and the prefix are both lowercased, so letter case does not
                    ' matter.
                    If dataCol.Caption.ToLower.StartsWith(txtMediaField.Text.ToLower) Then
                        gpsMediaColumnList.Add(dataCol.Caption)
                    End If
                Next
            End If

            ListBox1.Items.Add("Data Reader Created")

            writeRecord = False
            ' gpsMuidGField decides where each row's key comes from; the loop sets it when any
            ' field is named muid_g, in any letter case.
            gpsMuidGField = DataTableColumnExists(reader.GetSchemaTable, "muid_g")
            For f = 0 To reader.FieldCount - 1
                If reader.GetName(f).ToLower = "muid_g" Then gpsMuidGField = True
            Next

            ' chk_name is cleared when any one of address, gsnum or gsstreet is missing from the
            ' target table.
            If Not DataTableColumnExists(dtb, "address") Then chk_name = False
            If Not DataTableColumnExists(dtb, "gsnum") Then chk_name = False
            If Not DataTableColumnExists(dtb, "gsstreet") Then chk_name = False

            'start import loop
            gpsID = ""
            usedGpsIdField = False 'this tells us that we used the gpsid field
            While reader.Read
                gpsID = ""
                mediafile = ""
                writeRecord = False
                Try
                    ' A missing or unreadable geometrytype column makes the row a point, which
                    ' then requires x1 and y1 columns.
                    gpsGeometryType = reader.Item("geometrytype")
                Catch ex_gpxGeom As Exception
                    gpsGeometryType = "point"
                End Try


                If gpsMuidGField Then
                    If Not IsDBNull(reader.Item("muid_g")) Then
                        mediafile = reader.Item("muid_g")
                    Else
                        mediafile = ""
                    End If
                Else
                    ' Without a muid_g column, the key comes from the source column named in cell
                    ' 1 of the grid row whose cell 0 is muid_g. If that mapping is blank or
                    ' "none", the row gets a fresh GUID as its key.
                    usedGpsIdField = False
                    For Each dgvr In Me.DataGridView3.Rows
                        If dgvr.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            gpsID = dgvr.Cells(1).Value.ToString
                            If Not gpsID = "" And Not gpsID.ToLower = "none" Then
                                usedGpsIdField = True
                                If Not IsDBNull(reader.Item(gpsID)) Then
                                    mediafile = reader.Item(gpsID)
                                Else
                                    mediafile = ""
                                End If
                            End If

                        End If
                    Next

                    If usedGpsIdField = False Then
                        gpsNewGuid = System.Guid.NewGuid()
                        mediafile = gpsNewGuid.ToString
                    End If
                End If

                ' For example, a key found at position 3 with argUpdate True is written into that
                ' existing row. A key not found with argUpdate False is written as a new row. The
                ' other two combinations skip the row.
                matchid = gpsIDList.IndexOf(mediafile)
                If matchid >= 0 Then
                    If matchid >= 0 Then
                        If argUpdate Then
                            writeRecord = True
                        End If
                    Else
                        If Not argUpdate Then
                            writeRecord = True
                        End If
                    End If
                Else
                    If Not argUpdate Then writeRecord = True
                End If

                If writeRecord Then
                    If matchid >= 0 Then
                        If matchid >= 0 Then
                            ' The row in dtb whose muid_g equals the matched key is used.
                            newRow = dtb.Rows.Cast(Of DataRow)().First(Function(r) Not IsDBNull(r.Item("muid_g")) AndAlso r.Item("muid_g").ToString = mediafile)
                        Else
                            newRow = dtb.Rows.Add()
                            If DataTableColumnExists(dtb, "costfactor") Then
                                newRow.Item("costfactor") = 1.0
                            End If
                        End If
                    Else ' create new record
                        ' New rows are filled only by the mapping loop below, muid_g and geolist.
                        newRow = dtb.Rows.Add()
                    End If
                    x = 0
                    y = 0
                    ' intCount counts the rows written and is shown in the error message if the
                    ' import fails.
                    intCount += 1
                    ' Each non-empty media value is queued as "key|path"; the copy happens after
                    ' the database update.
                    For Each currColName In gpsMediaColumnList
                        If Not IsDBNull(reader.Item(currColName)) Then
                            If Not reader.Item(currColName).ToString = "" Then 'import file list command
                                MediaGUSIDList.Add(mediafile & "|" & reader.Item(currColName))
                            End If
                        End If
                    Next

                    For Each dataCol In dtb.Columns
                        currColName = dataCol.Caption.ToLower
                        ' The key, geometry and type columns are skipped here because muid_g and
                        ' geolist are set directly below.
                        If currColName = "gsid" Or currColName = "geometry" Then
                        ElseIf currColName = "geometrytype" Then
                        ElseIf currColName = "muid_g" Then
                        Else
                            ' Each grid row maps a target column (cell 0) to a source column (cell
                            ' 1) or to "none". Cell 2 holds a default that is used when the source
                            ' is "none".
                            For Each dgvr In Me.DataGridView3.Rows
                                If dataCol.Caption.ToLower = dgvr.Cells(0).Value.ToString.ToLower Then
                                    currRowTargetField = dgvr.Cells(1).Value.ToString
                                    If Not currRowTargetField.ToLower = "none" Then
                                        If Not IsDBNull(reader.Item(currRowTargetField)) Then
                                            targetDataType = dataCol.DataType.Name.ToLower
                                            ' Dates that do not parse fall back to January 1 of
                                            ' their leading year: "2019xx" gives "01/01/2019". A
                                            ' leading number of 1900 or less leaves the column
                                            ' unset.
                                            If targetDataType = "datetime" Then
                                                If IsDate(reader.Item(currRowTargetField).ToString) Then
                                                    newRow.Item(dataCol.Caption) = reader.Item(currRowTargetField).ToString
                                                Else
                                                    If reader.Item(currRowTargetField).ToString.Length >= 4 Then
                                                        currgpsdate = reader.Item(currRowTargetField).ToString.Substring(0, 4)
                                                        If Val(currgpsdate) > 1900 Then
                                                            currgpsdate = "01/01/" & currgpsdate
                                                            If IsDate(currgpsdate) Then newRow.Item(dataCol.Caption) = currgpsdate
                                                        Else

                                                        End If
                                                    End If
                                                End If
                                            ElseIf targetDataType = "double" OrElse targetDataType = "integer" OrElse targetDataType = "int16" OrElse targetDataType = "int32" Then
                                                ' Val reads the leading number of the text, so
                                                ' "12.5m" stores 12.5, and text with no leading
                                                ' number stores 0.
                                                newRow.Item(dataCol.Caption) = Val(reader.Item(currRowTargetField))
                                            Else
                                                newRow.Item(dataCol.Caption) = reader.Item(currRowTargetField).ToString
                                                'check to see if we need to change the case 
                                                redCornerX = 0
                                                strDefaultValue = ""
                                                If chk_name Then
                                                End If
                                            End If

                                        End If
                                        ' The search stops at the first grid row for this column
                                        ' that names a source. Rows mapped to "none" do not stop
                                        ' it, so a later matching row can still overwrite the
                                        ' default.
                                        Exit For
                                    Else 'we want a default value
                                        ' Default values go through the same date, number and text
                                        ' conversion as source values.
                                        If dgvr.Cells(2).Value <> "" Then
                                            targetDataType = dataCol.DataType.Name.ToLower
                                            If targetDataType = "datetime" Then
                                                If IsDate(dgvr.Cells(2).Value.ToString) Then
                                                    newRow.Item(dataCol.Caption) = dgvr.Cells(2).Value.ToString
                                                Else
                                                    If dgvr.Cells(2).Value.ToString.Length >= 4 Then
                                                        currgpsdate = dgvr.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                        If Val(currgpsdate) > 1900 Then
                                                            currgpsdate = "01/01/" & currgpsdate
                                                            If IsDate(currgpsdate) Then newRow.Item(dataCol.Caption) = currgpsdate
                                                        Else

                                                        End If
                                                    End If
                                                End If
                                            ElseIf targetDataType = "double" OrElse targetDataType = "integer" OrElse targetDataType = "int16" OrElse targetDataType = "int32" Then
                                                newRow.Item(dataCol.Caption) = Val(dgvr.Cells(2).Value.ToString)
                                            Else
                                                newRow.Item(dataCol.Caption) = dgvr.Cells(2).Value.ToString
                                            End If

                                        End If
                                    End If
                                End If

                            Next
                        End If
                    Next
                    ' The key is written on every row, so a row keyed by a new GUID keeps that
                    ' GUID and can be matched on a later import.
                    newRow.Item("muid_g") = mediafile
                    geoText = ""
                    ' geolist gets well-known text. Points use x1 and y1 formatted with the
                    ' invariant culture, so no decimal comma appears, e.g. "point (-77.1 38.9)".
                    ' Polylines and polygons are decoded from the geometry column and converted by
                    ' PointstoList2. Any other type leaves geoText empty and geolist unchanged.
                    Select Case gpsGeometryType.ToLower
                        Case "point"
                            geoText = "point" & " (" & Convert.ToString(reader.Item("x1"), System.Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(reader.Item("y1"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                        Case "polyline", "polygon"
                            gpsgeom = ReadGeometry(reader.Item("geometry"))
                            If gpsGeometryType.ToLower = "polygon" Then
                                geoText = toBytes.PointstoList2(gpsgeom, "polygon")
                            ElseIf gpsGeometryType.ToLower = "polyline" Then
                                geoText = toBytes.PointstoList2(gpsgeom, "polyline")
                            End If
                    End Select


                    Try
                        ' A failure setting geolist is ignored, and the rest of the row is still
                        ' saved.
                        If geoText <> "" AndAlso DataTableColumnExists(newRow.Table, "geolist") Then newRow.Item("geolist") = geoText
                    Catch ex_setgeolist As Exception

                    End Try
                End If
            End While
            ' All queued inserts and updates are sent in this one Update call; nothing is saved
            ' before this point.
            adp.Update(dst, "import")
            'get the geom - have to use the current table data for the Geometry Objects
            If LCase(gpsGeometryType) = "polyline" Or LCase(gpsGeometryType) = "polygon" Or LCase(gpsGeometryType) = "point" Then
                'update the geom function
                Dim geomTools As New clsSQLTools
                Dim sqlGeom As String
                ' geom is rebuilt from geolist for every row in the table, with SRID 4269, and
                ' MakeValid runs only if that update reports success. The check above uses the
                ' geometry type of the last XML row read.
                sqlGeom = "update " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "] set geom = geometry::STGeomFromText(GEOLIST, 4269)"
                If geomTools.UpdateODBCTable2(g_CS, cboTargetFeature.Text, sqlGeom) = True Then
                    sqlGeom = "update " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "] set geom = geom.MakeValid()"
                    geomTools.UpdateODBCTable2(g_CS, cboTargetFeature.Text, sqlGeom)
                End If
            End If
            dirroot = g_RootMediaMapFolder
            mediafile = ""
            mediaCount = 0
            For Each currGpsFile In MediaGUSIDList
                arrScan = currGpsFile.Split("|"c)

                ' Each record's media goes into a folder named after its key under the media root.
                mediafile = dirroot & "\" & arrScan(0)
                If chkMediaImportPath.Checked = False Then
                    ' Unless the checkbox is ticked, the stored path is treated as relative.
                    ' Leading backslashes are removed and the path is joined to the import folder.
                    arrScan(1) = CheckforSlash(txtMediaImportPath.Text) & arrScan(1).TrimStart("\"c)
                End If
                ' An error on one file is swallowed so the remaining files are still copied. Only
                ' successful copies count toward mediaCount.
                Try

                    If File.Exists(arrScan(1)) Then

                        GetFileName(arrScan(1), shortFile, shortPath)
                        ' A file is copied only when both the destination folder and the
                        ' destination file resolve inside the media root, so a key such as "..\x"
                        ' is skipped. An existing file with the same name is overwritten.
                        If IsInsideFolder(dirroot, mediafile) AndAlso IsInsideFolder(dirroot, mediafile & "\" & shortFile) Then
                            CreateFolder(mediafile)

                            File.Copy(arrScan(1), mediafile & "\" & shortFile, True)

                            mediaCount += 1
                        End If
                    End If
                Catch ex_mediaCopy As Exception

                End Try

            Next


            ListBox1.Items.Add("Medialist: " & MediaGUSIDList.Count.ToString)

            ListBox1.Items.Add("MediaProcessed: " & mediaCount.ToString)
        Catch ex_updateTable As Exception
            ' intCount shows how many rows had been written when the failure happened. If
            ' adp.Update had not yet run, none of those rows were saved.
            ListBox1.Items.Add("Error: " & intCount.ToString & "-" & ex_updateTable.Message)
            ListBox1.Items.Add("FAILED")

        End Try
    End Sub

    ''' <summary>
    ''' GetFullPath resolves "." and ".." segments before the prefix test, and the comparison
    ''' ignores case. The trailing backslash on the base stops a sibling folder from matching. For
    ''' example, with base C:\media, the candidate C:\media2\a does not start with "C:\media\".
    ''' </summary>
    Private Function IsInsideFolder(ByVal baseFolder As String, ByVal candidate As String) As Boolean
        Dim basePath As String = Path.GetFullPath(baseFolder & "\")
        Dim fullPath As String = Path.GetFullPath(candidate)
        Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
