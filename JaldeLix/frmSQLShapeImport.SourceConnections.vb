' Connection tests for a form that imports a source layer into a target table. Button1_Click picks
' a Connect routine by the file extension in cboShp, then runs ConnectPOSTGIS if chkPostGIS is
' ticked. Each routine saves the folder setting and clears DataGridView3, m_Transformer and
' Button2. It then logs each step to ListBox1, checks the target table named in cboSQL through
' m_ODBC.CS and loads the source layer. Only when every step passes does it enable Button2 and
' build the matching lookup grid. The grid handlers then label each mapped source field's type and
' flag mismatches between m_DsGPS and m_DsGIS columns.
Option Explicit On

Imports System.IO
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports Newtonsoft.Json.JsonConvert
Imports Newtonsoft.Json.Linq
Imports Microsoft.VisualBasic

Partial Public Class frmSQLShapeImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tests a PostGIS layer chosen from a list. Its WKT geometry type must match the wffeature
    ''' value stored for the workflow in cboSQL before import is allowed.
    ''' </summary>
    Private Sub ConnectPOSTGIS()
        Dim sgeomtype As String = ""
        Dim sqlgeomtype As String
        Dim postCS As String
        Try
            Dim bok As Boolean = False
            Dim postLayer As String = ""
            Dim errMsg As String = ""
            postCS = g_PostGIS
            Dim frmPick As New frmPickTable
            ' Each g_PostLayers entry is split on ":" and only the second part is listed, so "a:b"
            ' shows as "b". An entry without ":" makes pArr(1) raise, and the Catch logs FAILED.
            For Each pTable As String In g_PostLayers
                Dim pArr() As String = pTable.Split(":")
                frmPick.ListBox1.Items.Add(pArr(1))
            Next
            frmPick.ShowDialog()
            ' A cancelled dialog, or no selection, leaves postLayer empty. SelectedItem being
            ' Nothing also compares equal to "" in VB, so the next check leaves quietly without
            ' touching the log.
            If frmPick.Cancel = False Then
                postLayer = frmPick.ListBox1.SelectedItem
            End If
            frmPick.Dispose()
            frmPick = Nothing
            If postLayer = "" Then Exit Sub
            bok = True
            cboShp.Text = postLayer
            ' The shapefile folder is saved even on this database path, so the setting always
            ' holds the last folder shown.
            SaveSetting("GalveRio", "SQLImport", "SQLShpFolder", txtShpPath.Text)
            ' Old grid data and the transformer are dropped, and Button2 is disabled, so a failed
            ' test can never leave import enabled; only the success branch turns Button2 back on.
            DataGridView3.DataSource = Nothing
            m_Transformer = Nothing
            Button2.Enabled = False
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                bok = True
                If bok = True Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                Dim ds As DataSet
                ' Looks up the workflow row whose wfname is the cboSQL text, with single quotes
                ' doubled for the SQL literal. Its wffeature value is compared with the layer
                ' geometry further down. An empty result makes Rows(0) raise into the Catch.
                ds = GetODBCDataSet(m_ODBC.CS, "select * from gsworkflows where wfname = '" & cboSQL.Text.Replace("'", "''") & "'", cboSQL.Text)
                If Not ds Is Nothing Then
                    sqlgeomtype = ds.Tables(0).Rows(0).Item("wffeature")
                End If
                ' Loads the whole target table only to prove the connection and report its row
                ' count.
                ds = GetODBCDataSet(m_ODBC.CS, "select * from " & cboSQL.Text, cboSQL.Text)
                Dim dtt As DataTable
                If Not ds Is Nothing Then
                    dtt = ds.Tables(0)
                    .Items.Add("Connected Successfully..." & dtt.Rows.Count.ToString & " Records")
                Else : .Items.Add("Unable to connect to IPS table...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                ' ST_Transform reprojects the geom column to SRID 4269 and ST_AsText returns it as
                ' WKT in an added wkt_geometry column. The layer therefore needs a column named
                ' geom.
                ds = GetODBCDataSet(g_PostGIS, "select *, ST_AsText(ST_Transform(geom,4269)) as wkt_geometry from " & postLayer, postLayer)
                Dim dt As DataTable
                If Not ds Is Nothing Then
                    dt = ds.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(dt.Rows.Count.ToString & " Records Found")
                    If DataTableColumnExists(ds.Tables(0), "wkt_geometry") = True Then
                        ' Only the first row's geometry is inspected, so the layer is assumed to
                        ' hold one geometry type.
                        Dim gWkt As String = ds.Tables(0).Rows(0).Item("wkt_geometry")
                        Dim wktParts() As String = gWkt.Split("(")
                        ' The text before the first "(" is lowercased with spaces removed, so
                        ' "MULTIPOLYGON Z ((…" becomes "multipolygonz" and maps to polygon. Any
                        ' other type, such as a geometry collection, leaves sgeomtype empty.
                        Select Case wktParts(0).ToLower.Trim.Replace(" ", "")
                            Case "point", "pointz", "multipoint", "multipointz"
                                sgeomtype = "point"
                            Case "linestring", "linestringz", "multilinestring", "multilinestringz"
                                sgeomtype = "polyline"
                            Case "polygon", "polygonz", "multipolygon", "multipolygonz"
                                sgeomtype = "polygon"
                        End Select
                    End If
                    ' The workflow stores types with a "lyr" prefix. A wffeature of "LyrPolyline"
                    ' becomes "lyrpolyline" and matches a linestring layer, while a point layer
                    ' gives "lyrpoint" and fails.
                    If "lyr" & sgeomtype <> sqlgeomtype.ToLower Then
                        .Items.Add("Geometries DON'T Match")
                        .Items.Add("FAILED")
                        Exit Sub
                    End If
                    ' A missing muid_g column is logged only as a warning; the test still
                    ' succeeds.
                    If DataTableColumnExists(dt, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else : .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If
                    .Items.Add("Connection successful...")
                    Button2.Enabled = True
                    ' The lookup grid is built from the same connection string and layer name that
                    ' passed the checks.
                    CreateLookupGridPOSTGIS(g_PostGIS, postLayer)
                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ' Any exception, including empty result tables, ends the test with the message and
            ' FAILED, and Button2 stays disabled.
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub
    ''' <summary>
    ''' Tests a SQLite layer file. It runs the same workflow geometry check as the PostGIS test, but
    ''' the table name comes from the file name.
    ''' </summary>
    Private Sub ConnectSQLITE()
        Dim filePath As String = ""
        Dim tableName As String = ""
        Dim sgeomtype As String = ""
        Dim name As String
        Dim folder As String
        Dim sqlgeomtype As String
        Try
            ' filePath and fileName are used as path holders here.
            Dim fileName As String = filePath
            Dim bok As Boolean = False
            ' CheckforSlash joins the folder and the file name chosen in cboShp into the full
            ' path.
            Dim sourceFile As String = CheckforSlash(txtShpPath.Text) & cboShp.Text
            filePath = sourceFile

            ' GetFileName fills name from the full path; only name is used afterwards.
            GetFileName(sourceFile, name, folder)
            ' The table name is the text before the first dot, so "roads.sqlite" gives "roads" but
            ' "my.roads.sqlite" gives "my".
            Dim temp() As String = name.Split(".")
            tableName = temp(0)
            SaveSetting("GalveRio", "SQLImport", "SQLShpFolder", txtShpPath.Text)
            DataGridView3.DataSource = Nothing
            m_Transformer = Nothing
            Button2.Enabled = False
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                bok = True
                If bok = True Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                Dim ds As DataSet
                ' Same workflow lookup as in the PostGIS test. It supplies the "lyr"-prefixed
                ' geometry type that the layer must match.
                ds = GetODBCDataSet(m_ODBC.CS, "select * from gsworkflows where wfname = '" & cboSQL.Text.Replace("'", "''") & "'", cboSQL.Text)
                If Not ds Is Nothing Then
                    sqlgeomtype = ds.Tables(0).Rows(0).Item("wffeature")
                End If
                ' Loads the target table only to confirm the connection and report its row count.
                ds = GetODBCDataSet(m_ODBC.CS, "select * from " & cboSQL.Text, cboSQL.Text)
                Dim dtt As DataTable
                If Not ds Is Nothing Then
                    dtt = ds.Tables(0)
                    .Items.Add("Connected Successfully..." & dtt.Rows.Count.ToString & " Records")
                Else : .Items.Add("Unable to connect to IPS table...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                If File.Exists(sourceFile) Then
                    .Items.Add("Layer File Found")
                Else
                    .Items.Add("Layer File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                ' fileName takes the full file path stored in filePath above.
                fileName = filePath
                ' The table name is wrapped in brackets so names with spaces or reserved words
                ' still form a valid query.
                ds = GetSQLite(fileName, "select * from [" & tableName & "]", "sqlite")
                Dim dt As DataTable
                If Not ds Is Nothing Then
                    dt = ds.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(dt.Rows.Count.ToString & " Records Found")
                    ' The geometry check needs a wkt_geometry column in the SQLite table. Without
                    ' it, sgeomtype stays empty and only a wffeature of "lyr" would match.
                    If DataTableColumnExists(ds.Tables(0), "wkt_geometry") = True Then
                        Dim gWkt As String = ds.Tables(0).Rows(0).Item("wkt_geometry")
                        Dim wktParts() As String = gWkt.Split("(")
                        ' Here the WKT text comes straight from the SQLite column with no
                        ' reprojection. The same prefix parsing applies, so "POINT Z (1 2 3)"
                        ' gives point.
                        Select Case wktParts(0).ToLower.Trim.Replace(" ", "")
                            Case "point", "pointz", "multipoint", "multipointz"
                                sgeomtype = "point"
                            Case "linestring", "linestringz", "multilinestring", "multilinestringz"
                                sgeomtype = "polyline"
                            Case "polygon", "polygonz", "multipolygon", "multipolygonz"
                                sgeomtype = "polygon"
                        End Select
                    End If
                    If "lyr" & sgeomtype <> sqlgeomtype.ToLower Then
                        .Items.Add("Geometries DON'T Match")
                        .Items.Add("FAILED")
                        Exit Sub
                    End If
                    If DataTableColumnExists(dt, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else : .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If
                    .Items.Add("Connection successful...")
                    Button2.Enabled = True
                    ' Passes the full file path, not the folder, together with the derived table
                    ' name.
                    CreateLookupGridSQLITE(fileName, tableName)
                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub
    ''' <summary>
    ''' Tests an ESRI shapefile. No workflow geometry check is made; the test only confirms the
    ''' target table, the file and a readable attribute table.
    ''' </summary>
    Private Sub ConnectSHP()
        Try
            Dim bok As Boolean = False
            Dim sourceFile As String = CheckforSlash(txtShpPath.Text) & cboShp.Text
            SaveSetting("GalveRio", "SQLImport", "SQLShpFolder", txtShpPath.Text)
            DataGridView3.DataSource = Nothing
            m_Transformer = Nothing
            Button2.Enabled = False
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                bok = True
                If bok = True Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                Dim ds As DataSet
                ' Confirms the target table is reachable and reports its row count.
                ds = GetODBCDataSet(m_ODBC.CS, "select * from " & cboSQL.Text, cboSQL.Text)
                Dim dtt As DataTable
                If Not ds Is Nothing Then
                    dtt = ds.Tables(0)
                    .Items.Add("Connected Successfully..." & dtt.Rows.Count.ToString & " Records")
                Else : .Items.Add("Unable to connect to IPS table...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                ' Only the .shp file's existence is checked; a missing .dbf surfaces as an
                ' exception from File.Copy, which the Catch logs as FAILED.
                If File.Exists(sourceFile) Then
                    .Items.Add("Layer File Found")
                Else
                    .Items.Add("Layer File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                ' The .shp and its .dbf are copied under the fixed name temp, overwriting any
                ' earlier copy, so ReadShapeFile always finds them there.
                CreateFolder(g_RootData & "\_temp")
                File.Copy(sourceFile, g_RootData & "\_temp\temp.shp", True)
                ' The last three characters of the path are replaced, so "C:\data\roads.shp"
                ' becomes "C:\data\roads.dbf", the attribute table beside it.
                File.Copy(sourceFile.Substring(0, sourceFile.Length - 3) & "dbf", g_RootData & "\_temp\temp.dbf", True)
                ds = Nothing
                ' Reads the temp copy rather than the source, so the original files are never
                ' opened by the reader.
                ds = ReadShapeFile(g_RootData & "\_temp\temp.shp")
                Dim dt As DataTable
                If Not ds Is Nothing Then
                    dt = ds.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(dt.Rows.Count.ToString & " Records Found")

                    If DataTableColumnExists(dt, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else : .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If
                    .Items.Add("Connection successful...")
                    Button2.Enabled = True
                    ' Unlike the database tests, CreateLookupGrid takes no arguments and is called
                    ' only after the temp copy has been read.
                    CreateLookupGrid()
                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub
    ''' <summary>
    ''' Tests a CSV layer. The file path itself is passed to GetODBCDataSet as the connection
    ''' argument, with the file name as the bracketed table name.
    ''' </summary>
    Private Sub ConnectCSVXML()
        Try
            Dim bok As Boolean = False
            Dim sourceFile As String = CheckforSlash(txtShpPath.Text) & cboShp.Text
            SaveSetting("GalveRio", "SQLImport", "SQLShpFolder", txtShpPath.Text)
            DataGridView3.DataSource = Nothing
            m_Transformer = Nothing
            Button2.Enabled = False
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                bok = True
                If bok = True Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                Dim ds As DataSet
                ' Confirms the target table is reachable and reports its row count.
                ds = GetODBCDataSet(m_ODBC.CS, "select * from " & cboSQL.Text, cboSQL.Text)
                Dim dtt As DataTable
                If Not ds Is Nothing Then
                    dtt = ds.Tables(0)
                    .Items.Add("Connected Successfully..." & dtt.Rows.Count.ToString & " Records")
                Else : .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                If File.Exists(sourceFile) Then
                    .Items.Add("Layer File Found")
                Else
                    .Items.Add("Layer File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                ds = Nothing
                ds = New DataSet
                ' The file name, extension included, serves as the table name, as text drivers
                ' expect, for example "Select * from [points.csv]".
                ds = GetODBCDataSet(sourceFile, "Select * from [" & cboShp.Text & "]", cboShp.Text)
                Dim dt As DataTable
                If Not ds Is Nothing Then
                    dt = ds.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(dt.Rows.Count.ToString & " Records Found")

                    If DataTableColumnExists(dt, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else : .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If
                    .Items.Add("Connection successful...")
                    Button2.Enabled = True
                    ' Reached only after the CSV has loaded, so the lookup grid is built from
                    ' readable columns.
                    CreateLookupGridCSV()
                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    ' This extra line is logged only when the CSV could not be read, to hint at
                    ' the driver requirement.
                    .Items.Add("Layer attributes (.csv) are read through Jet OLE DB, which only Windows has...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub
    ''' <summary>
    ''' Tests a .gse.xml layer, a DataSet saved as XML with its schema, and loads it straight into a
    ''' new DataSet.
    ''' </summary>
    Private Sub ConnectGSEXML()
        Try
            Dim bok As Boolean = False
            Dim sourceFile As String = CheckforSlash(txtShpPath.Text) & cboShp.Text
            SaveSetting("GalveRio", "SQLImport", "SQLShpFolder", txtShpPath.Text)
            DataGridView3.DataSource = Nothing
            m_Transformer = Nothing
            Button2.Enabled = False
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                bok = True
                If bok = True Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                Dim ds As DataSet
                ' Confirms the target table is reachable and reports its row count.
                ds = GetODBCDataSet(m_ODBC.CS, "select * from " & cboSQL.Text, cboSQL.Text)
                Dim dtt As DataTable
                If Not ds Is Nothing Then
                    dtt = ds.Tables(0)
                    .Items.Add("Connected Successfully..." & dtt.Rows.Count.ToString & " Records")
                Else : .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                If File.Exists(sourceFile) Then
                    .Items.Add("Layer File Found")
                Else
                    .Items.Add("Layer File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                ds = Nothing
                ds = New DataSet
                ' DTDs are ignored and no resolver is set, so the reader neither processes a DTD
                ' nor fetches external resources while loading.
                Using xr As System.Xml.XmlReader = System.Xml.XmlReader.Create(sourceFile, New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Ignore, .XmlResolver = Nothing})
                    ' ReadSchema applies the inline schema, so tables and column types come from
                    ' the file rather than being inferred as strings.
                    ds.ReadXml(xr, XmlReadMode.ReadSchema)
                End Using
                Dim dt As DataTable
                ' ds was created just above, so read failures surface as exceptions from ReadXml
                ' or from Tables(0) on a file with no tables, and the Catch logs them.
                If Not ds Is Nothing Then
                    dt = ds.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(dt.Rows.Count.ToString & " Records Found")

                    If DataTableColumnExists(dt, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else : .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If
                    .Items.Add("Connection successful...")
                    Button2.Enabled = True
                    CreateLookupGridXML()
                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub
    ''' <summary>
    ''' Tests a .backup.xml file. Loading works as for .gse.xml; only the log messages and the grid
    ''' builder differ.
    ''' </summary>
    Private Sub ConnectBackupXML()
        Try
            Dim bok As Boolean = False
            Dim sourceFile As String = CheckforSlash(txtShpPath.Text) & cboShp.Text
            SaveSetting("GalveRio", "SQLImport", "SQLShpFolder", txtShpPath.Text)
            DataGridView3.DataSource = Nothing
            m_Transformer = Nothing
            Button2.Enabled = False
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                bok = True
                If bok = True Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                Dim ds As DataSet
                ' Confirms the target table is reachable and reports its row count.
                ds = GetODBCDataSet(m_ODBC.CS, "select * from " & cboSQL.Text, cboSQL.Text)
                Dim dtt As DataTable
                If Not ds Is Nothing Then
                    dtt = ds.Tables(0)
                    .Items.Add("Connected Successfully..." & dtt.Rows.Count.ToString & " Records")
                Else : .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                If File.Exists(sourceFile) Then
                    .Items.Add("Backup File Found")
                Else
                    .Items.Add("Backup File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                ds = Nothing
                ds = New DataSet
                ' Same reader settings as the .gse.xml load: DTDs ignored and no external
                ' resolution.
                Using xr As System.Xml.XmlReader = System.Xml.XmlReader.Create(sourceFile, New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Ignore, .XmlResolver = Nothing})
                    ds.ReadXml(xr, XmlReadMode.ReadSchema)
                End Using
                Dim dt As DataTable
                If Not ds Is Nothing Then
                    dt = ds.Tables(0)
                    .Items.Add("Connected to Backup File Successfully...")
                    .Items.Add(dt.Rows.Count.ToString & " Records Found")

                    If DataTableColumnExists(dt, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else : .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If
                    .Items.Add("Connection successful...")
                    Button2.Enabled = True
                    ' CreateLookupGridBackupXML is called only after the backup file has loaded.
                    CreateLookupGridBackupXML()
                Else
                    .Items.Add("Unable to connect to Backup...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub
    ''' <summary>
    ''' Chooses the test by case-insensitive extension. ".gse.xml" and ".backup.xml" are checked
    ''' separately, so a plain ".xml" file, or any other extension, runs no file test.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If cboShp.Text.ToLower.EndsWith(".shp") Then
            ConnectSHP()
        ElseIf cboShp.Text.ToLower.EndsWith(".gse.xml") Then
            ConnectGSEXML()
        ElseIf cboShp.Text.ToLower.EndsWith(".backup.xml") Then
            ConnectBackupXML()
        ElseIf cboShp.Text.ToLower.EndsWith(".csv") Then
            ConnectCSVXML()
        ElseIf cboShp.Text.ToLower.EndsWith(".sqlite") Then
            ConnectSQLITE()
        End If


        ' Runs after any file test. If a PostGIS layer is picked, its log, grid and Button2 state
        ' replace the file test's; if the pick is cancelled, the file test's results stay.
        If chkPostGIS.Checked = True Then
            ConnectPOSTGIS()
        End If

    End Sub

    ''' <summary>
    ''' Column 1 holds the source field. Starting edit on entry lets one click open the cell instead
    ''' of a second click.
    ''' </summary>
    Private Sub DataGridView3_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView3.CellEnter
        If e.ColumnIndex = 1 Then
            DataGridView3.BeginEdit(True)
        End If
    End Sub


    ''' <summary>
    ''' When a source field is chosen in column 1, column 4 gets that field's type label and column
    ''' 5 flags a mismatch with the target field named in column 0.
    ''' </summary>
    Private Sub DataGridView3_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView3.CellValueChanged
        Dim curRow As System.Windows.Forms.DataGridViewRow = DataGridView3.Rows(e.RowIndex)
        Dim strCelValue As String = curRow.Cells(e.ColumnIndex).Value
        Dim strTargetField As String = curRow.Cells(0).Value
        If e.ColumnIndex = 1 Then
            ' Both result cells are cleared first, so choosing "none", a blank, or a field missing
            ' from either table leaves no stale label.
            curRow.Cells(5).Value = ""
            curRow.Cells(4).Value = ""
            If strCelValue.ToLower <> "none" And strCelValue.ToLower <> "" Then
                Try
                    ' The source field must exist in m_DsGPS and the target field in m_DsGIS;
                    ' otherwise both cells stay empty.
                    If DataTableColumnExists(m_DsGPS.Tables(0), strCelValue) = True Then
                        If DataTableColumnExists(m_DsGIS.Tables(0), strTargetField) = True Then
                            Dim typeGPS As String = m_DsGPS.Tables(0).Columns(strCelValue).DataType.Name
                            Dim typeGIS As String = m_DsGIS.Tables(0).Columns(strTargetField).DataType.Name
                            ' Maps the .NET type name to a label: Double, Int32, Int16 and Single
                            ' give "number", while Int64 or Decimal give "other". A string column
                            ' shows its MaxLength, such as "string(50)", or "string(-1)" when no
                            ' limit is set.
                            Select Case typeGPS.ToLower
                                Case "double", "int32", "int16", "single"
                                    curRow.Cells(4).Value = "number"
                                Case "string"
                                    curRow.Cells(4).Value = "string(" & m_DsGPS.Tables(0).Columns(strCelValue).MaxLength.ToString & ")"
                                Case "datetime"
                                    curRow.Cells(4).Value = "datetime"
                                Case Else
                                    curRow.Cells(4).Value = "other"
                            End Select
                            ' The comparison uses exact .NET type names, not labels, so an Int32
                            ' source mapped to a Double target is flagged even though both show
                            ' "number".
                            If typeGPS.ToLower <> typeGIS.ToLower Then
                                curRow.Cells(5).Value = "Type Mismatch"
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub


End Class
