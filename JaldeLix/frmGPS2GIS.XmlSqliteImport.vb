' Imports rows from an XML export file into a SQLite table. Depending on the argument, it either
' updates rows whose muid_g key already exists or inserts rows whose key is new.
' UpdateTableXMLSQLite reads the target table's keys, fills an editable copy of the table through
' an adapter with generated commands, and maps each export field onto target columns using the
' grid DataGridView3. It then builds WKT geometry text and saves every change in one adapter
' update. Media file names found in prefixed export columns are gathered along the way and
' afterwards copied into a per-key folder under the media root, with IsUnderFolder checking each
' path; progress and failures go to ListBox1.
Imports System.Windows.Forms.UserControl
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports System.Web
Imports System.IO
Imports ExifLib
Imports System.Math
Imports System.Data.Services.Client
Imports System.Data


Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When argUpdate is True, only export rows whose key matches an existing row are written, as
    ''' updates. When it is False, only rows with unmatched keys are written, as inserts. Every
    ''' other export row is skipped.
    ''' </summary>
    Private Sub UpdateTableXMLSQLite(ByVal argUpdate As Boolean)
        Dim strWKT As String
        Dim k As Integer
        Dim dblDshift As Double
        Dim dblDX As Double
        Dim dblDY As Double
        Dim pntWGS84 As PNT2D
        ' The connection settings are read from fixed slots of m_sqLITE: slot 4 holds the file
        ' path, slot 1 the table name and slot 2 the geometry field name, which decides later
        ' whether point WKT gets a Z value.
        Dim sqLITELocation As String = m_sqLITE(4)
        Dim strTable As String = m_sqLITE(1)
        Dim strGeomField As String = m_sqLITE(2)
        Dim blSplitAddress As Boolean
        Dim lngMaxRecordCount As Integer
        Dim xmlIntersect As BinaryReader
        Dim daQuery As SQLiteDataAdapter = Nothing
        Dim objCmd2 As SQLiteCommandBuilder = Nothing

        Try
            Dim strFile As String = sqLITELocation
            Dim strSelect As String = ""
            Dim changedSet As DataSet
            ' This first full read is used only to collect the existing keys and the row position
            ' of each key. It is dropped before the editable copy is loaded.
            Dim ds1 As DataSet = modJaldeLix.GetSQLite(strFile, "select * from [" & strTable & "]", "sqlite")
            strSelect = "select " 'clear the select statement
            For Each dc1 As DataColumn In ds1.Tables(0).Columns
                If dc1.Caption.ToLower <> "geom" Then
                    ' Every column except geom goes into the select. This keeps the geometry blob
                    ' out of the adapter's generated update and insert commands.
                    strSelect = strSelect & "[" & dc1.Caption & "], " 'now add the field name and comma
                End If
            Next
            ' Trimming removes the final comma left by the loop, so "select [a], [b], " becomes
            ' "select [a], [b]".
            strSelect = strSelect.Trim.Trim(",") 'trim the trailing space and comma
            strSelect = strSelect & " from [" & strTable & "]"
            Dim lstExistingMuids As New List(Of String)
            ' lstDataRows(n) holds the row position of the n-th key in lstExistingMuids. This
            ' relies on the second query returning rows in the same order as this first read,
            ' because the positions are reused against dtInsert.
            Dim lstDataRows As New List(Of Integer) ' list of rows with values in field

            Dim recnum As Integer = 0
            For Each dr1 As DataRow In ds1.Tables(0).Rows
                ' Rows with a null muid_g are not recorded, so they can never be matched and
                ' updated.
                If Not IsDBNull(dr1.Item("muid_g")) Then
                    lstExistingMuids.Add(dr1("muid_g"))
                    lstDataRows.Add(recnum)
                End If
                recnum = recnum + 1
            Next
            ds1 = Nothing
            ' The connection is created inline and owned by the adapter's select command. The
            ' Finally block disposes it through daQuery.SelectCommand.Connection.
            daQuery = New SQLiteDataAdapter(strSelect, New SQLiteConnection("Data Source=" & sqLITELocation & ";Version=3;Synchronous = Off;Journal Mode = Off"))

            changedSet = New DataSet
            daQuery.Fill(changedSet, "import")
            ' The command builder generates the INSERT and UPDATE commands that daQuery.Update
            ' uses later. The bracket quote characters let table and column names with spaces or
            ' reserved words work.
            objCmd2 = New SQLiteCommandBuilder(daQuery)
            objCmd2.QuotePrefix = "["
            objCmd2.QuoteSuffix = "]"
            Dim dtInsert As DataTable = changedSet.Tables(0)
            If dtInsert IsNot Nothing Then ListBox1.Items.Add(cboTargetFeature.Text & " Opened for update")

            lngMaxRecordCount = 5000

            Dim obj As New clsToByteArray
            Dim blHasMuid As Boolean = False
            blSplitAddress = True


            Dim i As Integer
            Dim dsEXP As New DataSet
            ' ReadSchema keeps the column types stored in the XML file, and only the first table
            ' of the file is imported.
            dsEXP.ReadXml(txtExportFolder.Text & "\" & cboExportFiles.Text, XmlReadMode.ReadSchema)
            Dim drExp As DataTableReader = dsEXP.Tables(0).CreateDataReader

            Dim mediaList As New List(Of String)
            Dim mediaFields As New List(Of String)
            If dsEXP IsNot Nothing Then
                For Each dc1 As DataColumn In dsEXP.Tables(0).Columns
                    ' The prefix and the caption are both lowercased, so it may be entered in
                    ' any case.
                    If dc1.Caption.ToLower.StartsWith(txtMediaField.Text.ToLower) Then
                        ' Each matching column is treated as holding a media file path for that
                        ' export row.
                        mediaFields.Add(dc1.Caption)
                    End If
                Next
            End If
            ' These existence checks are done once, so the per-row loop only tests booleans before
            ' writing enginetype-dependent or dx, dy and dshift values.
            Dim blEngTypeExists As Boolean = DataTableColumnExists(dsEXP.Tables(0), "enginetype")
            Dim blDxExists As Boolean = DataTableColumnExists(dtInsert, "dx")
            Dim blDyExists As Boolean = DataTableColumnExists(dtInsert, "dy")
            Dim blDshiftExists As Boolean = DataTableColumnExists(dtInsert, "dshift")

            ListBox1.Items.Add("Data Reader Created")

            Dim blUpdated As Boolean = False

            blHasMuid = modJaldeLix.DataTableColumnExists(drExp.GetSchemaTable, "muid_g")
            ' blHasMuid ends up True when any export field is named muid_g, in any letter case. In
            ' that case the key is read directly from that field instead of through the grid
            ' mapping.
            For i = 0 To drExp.FieldCount - 1
                If drExp.GetName(i).ToLower = "muid_g" Then blHasMuid = True
            Next
            If Not modJaldeLix.DataTableColumnExists(dtInsert, "address") Then blSplitAddress = False
            If Not modJaldeLix.DataTableColumnExists(dtInsert, "gsnum") Then blSplitAddress = False
            If Not modJaldeLix.DataTableColumnExists(dtInsert, "gsstreet") Then blSplitAddress = False
            Dim strNewFieldName As String = ""
            Dim blHasKeyField As Boolean = False
            Do While drExp.Read
                strNewFieldName = ""
                blUpdated = False
                Dim gsid As String = ""
                Dim geomType As String
                Try
                    ' If the export has no geometrytype column, the lookup throws and the row is
                    ' treated as a point.
                    geomType = drExp("geometrytype")
                Catch ex As Exception
                    geomType = "point"
                End Try
                If blHasMuid Then
                    If Not IsDBNull(drExp.Item("muid_g")) Then
                        gsid = drExp.Item("muid_g")
                    Else
                        gsid = ""
                    End If
                Else
                    'This is the Old Pongo Code to get the gsID if there is no muid_g field
                    blHasKeyField = False
                    ' Without a muid_g field, the grid row whose first cell is muid_g names the
                    ' export column to use as key. An empty name or "none" means no key column.
                    Dim drRow As DataGridViewRow
                    For Each drRow In DataGridView3.Rows
                        If drRow.Cells.Item(0).Value.ToString.ToLower = "muid_g" Then
                            strNewFieldName = drRow.Cells.Item(1).Value.ToString
                            If strNewFieldName <> "" And strNewFieldName.ToLower <> "none" Then
                                blHasKeyField = True
                                If Not IsDBNull(drExp.Item(strNewFieldName)) Then
                                    gsid = drExp.Item(strNewFieldName)
                                Else
                                    gsid = ""
                                End If
                            End If
                        End If
                    Next
                    If Not blHasKeyField Then
                        ' With no key mapping, a fresh GUID is used. That key never matches an
                        ' existing row, so the row is written only in insert mode.
                        Dim newID As Guid = Guid.NewGuid()
                        gsid = newID.ToString()
                    End If
                End If

                ' IndexOf returns the first match in a linear search. If the table holds duplicate
                ' keys, only the first row with that key is updated.
                Dim intExistingIndex As Integer = lstExistingMuids.IndexOf(gsid)
                'Look for records in the cvs export, find matching dada in you dataGridView3 use to build strJSON string
                If intExistingIndex >= 0 Then 'There is a matching gsid in the Dictionary
                    If intExistingIndex >= 0 Then ' in the Intersct dictionary
                        If argUpdate = True Then
                            'update
                            blUpdated = True
                        End If
                    Else 'goes in the insert dictionary
                        If argUpdate = False Then
                            blUpdated = True
                        End If
                    End If
                Else 'There is NOT a pre-existing record in the Dictionary
                    If argUpdate = False Then
                        blUpdated = True
                    End If
                End If
                If blUpdated = True Then
                    'python pongo script equivlent at show the iterate loop starting around line 2333
                    Dim newRow As DataRow
                    If intExistingIndex >= 0 Then 'the row exists on the server
                        'intExistingIndex is the index of the gsid in the Dictionary not row number on the server
                        'get the actual row number using lstDataRows and find the relivent row number on the server
                        If intExistingIndex >= 0 Then
                            ' intExistingIndex is a position in the key list, and lstDataRows
                            ' turns it into a row position. For example, if only rows 0 and 3 had
                            ' keys, index 1 maps to row 3.
                            newRow = dtInsert.Rows(lstDataRows(intExistingIndex))
                        Else
                            newRow = dtInsert.Rows.Add
                            If modJaldeLix.DataTableColumnExists(dtInsert, "costfactor") Then
                                newRow.Item("costfactor") = 1.0
                            End If
                        End If
                    Else 'the row is new, it does not exists on the server
                        ' Rows.Add with no values appends a row in Added state, so daQuery.Update
                        ' sends it as an INSERT.
                        newRow = dtInsert.Rows.Add
                    End If

                    Dim dblEastingNAD27 As Double = 0
                    Dim dblNorthingNAD27 As Double = 0

                    ' k counts the export rows chosen for writing. It is shown in the error
                    ' message to indicate roughly how far the import got.
                    k = k + 1

                    For Each bmField As String In mediaFields
                        If Not IsDBNull(drExp.Item(bmField)) Then
                            If drExp.Item(bmField).ToString <> "" Then
                                ' Media entries are stored as "key|path" and split again on "|" in
                                ' the copy loop. They are gathered only for rows that are actually
                                ' written.
                                mediaList.Add(gsid & "|" & drExp.Item(bmField))
                            End If
                        End If
                    Next

                    Dim fldName As String
                    For Each dcMatch As DataColumn In dtInsert.Columns
                        fldName = dcMatch.Caption.ToLower
                        ' Key, geometry and id columns are skipped here because muid_g and
                        ' wkt_geometry are set separately below.
                        If fldName = "gsid" OrElse fldName = "geometry" Then
                        ElseIf fldName = "geometrytype" Then
                        ElseIf fldName = "muid_g" Then
                        ElseIf fldName = "ogc_fid" Then
                        ElseIf fldName = "wkt_geometry" Then
                        Else
                            For Each dr As DataGridViewRow In DataGridView3.Rows
                                ' Each grid row maps a target column (cell 0) to an export column
                                ' name (cell 1). When cell 1 is "none", the value comes from the
                                ' constant default in cell 2.
                                If dcMatch.Caption.ToLower = dr.Cells(0).Value.ToString.ToLower Then
                                    Dim drColId As String = dr.Cells(1).Value.ToString
                                    If drColId.ToLower <> "none" Then
                                        If Not IsDBNull(drExp(drColId)) Then
                                            Select Case dcMatch.DataType.Name.ToLower
                                                Case "datetime"
                                                    ' Values that are not valid dates fall back to their
                                                    ' first four characters as a year. For example,
                                                    ' "2015xx" gives "2015", which becomes "01/01/2015".
                                                    ' A year of 1900 or less leaves the column
                                                    ' untouched.
                                                    If IsDate(drExp(drColId).ToString) Then
                                                        newRow(dcMatch.Caption) = drExp(drColId).ToString
                                                    Else
                                                        Dim txt As String
                                                        If drExp(drColId).ToString.Length >= 4 Then
                                                            txt = drExp(drColId).ToString.Substring(0, 4)
                                                            If Val(txt) > 1900 Then
                                                                txt = "01/01/" & txt
                                                                If IsDate(txt) Then
                                                                    newRow(dcMatch.Caption) = txt
                                                                End If
                                                            Else
                                                                'this is not a datetime field and no year exists
                                                            End If
                                                        Else
                                                            'this is not a datetime field and no year exists
                                                        End If
                                                    End If
                                                Case "double", "integer", "int16", "int32", "int64"
                                                    ' Val reads only the leading number, so "12.5 m"
                                                    ' stores 12.5 and text with no leading digits stores
                                                    ' 0.
                                                    newRow(dcMatch.Caption) = Val(drExp(drColId))
                                                Case Else
                                                    newRow(dcMatch.Caption) = drExp(drColId).ToString
                                                    Dim j As Integer = 0
                                                    Dim txt As String = ""
                                                    If blSplitAddress = True Then
                                                    End If
                                            End Select 'datatype 
                                        End If
                                        ' The grid scan stops once a column has been filled from
                                        ' an export field. The default-value branch has no such
                                        ' stop, so a later matching grid row can overwrite the
                                        ' default.
                                        Exit For
                                    Else
                                        If dr.Cells(2).Value <> "" Then
                                            Select Case dcMatch.DataType.Name.ToLower
                                                Case "datetime"
                                                    If IsDate(dr.Cells(2).Value.ToString) Then
                                                        newRow(dcMatch.Caption) = dr.Cells(2).Value.ToString
                                                    Else
                                                        Dim txt As String
                                                        If dr.Cells(2).Value.ToString.Length >= 4 Then
                                                            txt = dr.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                            If Val(txt) > 1900 Then
                                                                txt = "01/01/" & txt
                                                                If IsDate(txt) Then
                                                                    newRow(dcMatch.Caption) = txt
                                                                End If
                                                            Else
                                                                'this is not a datetime field and no year exists
                                                            End If
                                                        Else
                                                            'this is not a datetime field and no year exists
                                                        End If
                                                    End If
                                                Case "double", "integer", "int16", "int32", "int64"
                                                    ' Default values go through the same date, number
                                                    ' and text conversions as export values.
                                                    newRow(dcMatch.Caption) = Val(dr.Cells(2).Value.ToString)
                                                Case Else
                                                    newRow(dcMatch.Caption) = dr.Cells(2).Value.ToString
                                            End Select 'datatype
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                    ' The key is written on every chosen row, including new rows with a generated
                    ' GUID, so the target table must have a muid_g column.
                    newRow.Item("muid_g") = gsid
                    Dim strText As String = geomType.ToLower
                    Dim dblX As Double
                    Dim dblY As Double
                    strWKT = Nothing
                    Select Case strText
                        Case "point"
                            dblX = drExp.Item("x1")
                            dblY = drExp.Item("y1")
                            If blEngTypeExists Then
                                If Not IsDBNull(drExp.Item("enginetype")) Then
                                    ' For rows whose engine type is sbas, the coordinates are
                                    ' converted before the WKT is built. WGS84toNAD83 also fills
                                    ' dblDX, dblDY and dblDshift, which are stored when the table
                                    ' has those columns.
                                    If drExp.Item("enginetype").ToString.ToLower = "sbas" Then
                                        'get the VALREREN36 NAD83 coords must use values not ref objects
                                        pntWGS84.X = drExp.Item("x1")
                                        pntWGS84.Y = drExp.Item("y1")
                                        Dim pntNAD83 As PNT2D
                                        pntNAD83 = WGS84toNAD83(pntWGS84, dblDX, dblDY, dblDshift)
                                        dblX = pntNAD83.X
                                        dblY = pntNAD83.Y
                                        If blDxExists Then
                                            ' dx and dy are stored scaled by one million. For
                                            ' example, 0.0000025 is saved as 2.5.
                                            newRow.Item("dx") = dblDX * 1000000
                                        End If
                                        If blDyExists Then
                                            newRow.Item("dy") = dblDY * 1000000
                                        End If
                                        If blDshiftExists Then
                                            newRow.Item("dshift") = dblDshift
                                        End If
                                    Else
                                    End If
                                Else
                                End If
                            Else
                            End If
                            ' A pointz geometry field gets a zero Z value. The invariant culture
                            ' keeps "." as the decimal separator whatever the locale, so X -123.5
                            ' and Y 49.2 give "POINT (-123.5 49.2 0)".
                            If strGeomField.ToLower = "pointz" Then
                                strWKT = "POINT (" & dblX.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & dblY.ToString(System.Globalization.CultureInfo.InvariantCulture) & " 0)"
                            Else
                                strWKT = "POINT (" & dblX.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & dblY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                            End If
                        Case "polyline", "polygon"
                            ' Line and polygon rows take their vertices from the export's geometry
                            ' field instead of x1 and y1.
                            Dim mypntarray() As PNT2D = modJaldeLix.ReadGeometry(drExp("geometry"))
                            If strText = "polygon" Then
                                strWKT = obj.PointstoList2(mypntarray, "polygon")
                            ElseIf strText = "polyline" Then
                                strWKT = obj.PointstoList2(mypntarray, "polyline")
                            End If
                    End Select

                    Try
                        ' The WKT is stored only when the target table has a wkt_geometry column.
                        ' An error while setting it is ignored and leaves the rest of the row
                        ' unchanged.
                        If strWKT IsNot Nothing AndAlso DataTableColumnExists(newRow.Table, "wkt_geometry") Then
                            newRow("wkt_geometry") = strWKT
                        End If
                    Catch ex As Exception
                    End Try
                End If

            Loop
            ' All added and modified rows are sent in this single call. If it throws, the outer
            ' handler logs the failure, and the media copy step is never reached.
            daQuery.Update(changedSet, "import") ' the entire data set is saved in one update command.

            'Process the media files that where found in importMedia
            Dim sqLiteMediaRoot As String = g_RootMediaMapFolder
            Dim targetSQLiteMediaPath As String = ""
            Dim strSplit() As String
            Dim targetFileName As String
            Dim sourceFolder As String
            Dim lngMediaCount As Integer = 0
            For Each strMediaSource As String In mediaList
                strSplit = strMediaSource.Split("|")
                ' Each media file goes into a subfolder named after its row key under the media
                ' root.
                targetSQLiteMediaPath = sqLiteMediaRoot & "\" & strSplit(0)
                ' When the checkbox is clear, the stored path is treated as relative to the import
                ' folder, so "\photos\a.jpg" becomes the import folder followed by "photos\a.jpg".
                If Not chkMediaImportPath.Checked Then strSplit(1) = modJaldeLix.CheckforSlash(txtMediaImportPath.Text) & strSplit(1).TrimStart("\")
                Try
                    ' The source must exist and, unless the checkbox is set, must resolve inside
                    ' the import folder.
                    If File.Exists(strSplit(1)) AndAlso (chkMediaImportPath.Checked OrElse IsUnderFolder(modJaldeLix.CheckforSlash(txtMediaImportPath.Text), strSplit(1))) Then
                        modJaldeLix.GetFileName(strSplit(1), targetFileName, sourceFolder)
                        ' Copying happens only when the destination resolves under the media root.
                        ' This excludes keys or file names that would lead outside it.
                        If IsUnderFolder(sqLiteMediaRoot & "\", targetSQLiteMediaPath & "\" & targetFileName) Then
                            modJaldeLix.CreateFolder(targetSQLiteMediaPath)
                            ' Existing files with the same name are overwritten. A failure on one
                            ' file is ignored, and the loop moves on to the next file.
                            File.Copy(strSplit(1), targetSQLiteMediaPath & "\" & targetFileName, True)
                            lngMediaCount = lngMediaCount + 1
                        End If
                    End If
                Catch ex As Exception

                End Try
            Next

            ListBox1.Items.Add("Medialist: " & mediaList.Count.ToString)
            ListBox1.Items.Add("MediaProcessed: " & lngMediaCount.ToString)
        Catch ex As Exception
            ' Any failure before or during the save ends the whole import. k shows how many rows
            ' had been chosen for writing when it happened.
            ListBox1.Items.Add("Error: " & k.ToString & "-" & ex.Message)
            ListBox1.Items.Add("FAILED")
        Finally
            ' Disposal runs whether or not the import succeeded. The connection has to be reached
            ' through the select command because it was never stored in a variable.
            If objCmd2 IsNot Nothing Then objCmd2.Dispose()
            If daQuery IsNot Nothing Then
                If daQuery.SelectCommand IsNot Nothing AndAlso daQuery.SelectCommand.Connection IsNot Nothing Then daQuery.SelectCommand.Connection.Dispose()
                daQuery.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when candidate resolves to basePrefix or to a path inside it, ignoring letter
    ''' case. An empty basePrefix means the current directory.
    ''' </summary>
    Private Shared Function IsUnderFolder(ByVal basePrefix As String, ByVal candidate As String) As Boolean
        Dim fullBase As String = If(String.IsNullOrEmpty(basePrefix), Directory.GetCurrentDirectory(), Path.GetFullPath(basePrefix))
        ' Both paths get a trailing separator, so a base of "C:\Media" does not match a sibling
        ' such as "C:\MediaOld\x.jpg" but does match "C:\Media\abc\x.jpg".
        If Not fullBase.EndsWith(Path.DirectorySeparatorChar.ToString) Then fullBase &= Path.DirectorySeparatorChar
        ' GetFullPath resolves ".." segments first, so "C:\Media\..\x.jpg" is judged as "C:\x.jpg"
        ' and is rejected.
        Dim fullCandidate As String = Path.GetFullPath(candidate)
        If Not fullCandidate.EndsWith(Path.DirectorySeparatorChar.ToString) Then fullCandidate &= Path.DirectorySeparatorChar
        Return fullCandidate.StartsWith(fullBase, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
