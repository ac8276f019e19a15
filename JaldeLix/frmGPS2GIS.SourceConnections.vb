' Six connection tests for the GPS-to-GIS form, each pairing a target store (Post-GIS, SQL Server
' style tables or a SQLite file) with a source (workflow table, XML export or shapefile). Each
' test clears ListBox1 and writes one line per step, so the user can see how far it got. A failing
' step writes "FAILED" or "Can't continue" and exits. Missing muid_g or linkid columns only add
' "WARNING". When every check passes, the test sets butRun.Enabled to True and calls the matching
' CreateLookupGrid* method. Nothing here sets butRun.Enabled back to False, and exceptions from
' any step are caught and logged with "Error:".
Imports System.IO

Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

#Region " Start Related Tasks"

    ''' <summary>
    ''' Tests a Post-GIS target, named by m_postGIS(1) with its geometry in m_postGIS(2), against
    ''' the table chosen in cboWorkflowTables; the source geometry is fixed to "point", so only
    ''' point targets can pass.
    ''' </summary>
    Private Sub ConnectWFPOSTGIS()
        'Workflow: Post-GIS
        Dim l_pginfo As String = m_postGIS(1), g_geo As String = m_postGIS(2), g_geoold As String
        g_geoold = ""

        ' The chosen update link is kept in the form field m_TargetLink; it decides below whether
        ' a linkid column is looked for.
        m_TargetLink = cboUpdateLink.Text

        'modify geometry
        Select Case g_geo.ToLower
            ' All line types become "polyline", which then fails the point-only test; e.g.
            ' "MultiLineStringZ" becomes "polyline" and the log shows "Only point import is
            ' supported".
            Case "linestring", "linestringz", "multilinestring", "multilinestringz"
                g_geo = "polyline"
        End Select

        Try
            Dim l_CS As String = modJaldeLix.g_PostGIS
            Dim l_pass As Boolean = False
            Dim l_exportFile As String = modJaldeLix.CheckforSlash(txtExportFolder.Text) & cboExportFiles.Text
            '--------------

            DataGridView3.DataSource = Nothing
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                l_pass = True
                .Items.Add("WF Link: " & cboUpdateLink.Text)
                If l_pass Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                Select Case True

                    ' Select Case True runs the first Case whose expression is True;
                    ' StartsWith("point") lets "point", "pointz" and "pointm" through, while
                    ' "multipoint" and "polyline" go to Case Else.
                    Case g_geo.ToLower.StartsWith("point")

                    Case Else
                        .Items.Add("Only point import is supported")
                        .Items.Add("FAILED")
                        Exit Sub
                End Select


                ' The table name is wrapped in double quotes, PostgreSQL's identifier quoting, so
                ' mixed-case names are kept; only a Nothing result is treated as failure, and
                ' Tables(0) is assumed present.
                Dim l_Data As DataSet = modJaldeLix.GetODBCDataSet(l_CS, "select * from """ & l_pginfo & """", "sqlite")
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected Successfully..." & l_DT.Rows.Count.ToString & " Records")
                Else
                    .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                ' The workflow table name from cboWorkflowTables is joined into the query
                ' unquoted; the connection string comes from GsGO_CS(False, "60").
                l_Data = modJaldeLix.GetODBCDataSet(GsGO_CS(False, "60"), "select * from " & cboWorkflowTables.Text, "source")
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(l_DT.Rows.Count.ToString & " Records Found")

                    ' The source geometry is always taken as point here; a target given exactly as
                    ' lowercase "multipoint" is then replaced by "point", since the = comparison
                    ' is case-sensitive.
                    g_geoold = "point"

                    'If bad change
                    If g_geo = "multipoint" Then g_geo = g_geoold

                    ' The match test after this lowercases both sides and trims trailing "z"
                    ' characters; e.g. target "PointZ" becomes "point" and matches, while "pointm"
                    ' stays "pointm" and stops with "Geometries don't match".
                    .Items.Add(g_geoold & "->" & g_geo)

                    'Valid
                    If g_geoold.ToLower.TrimEnd("z") <> g_geo.ToLower.TrimEnd("z") Then
                        .Items.Add("Geometries don't match...")
                        .Items.Add("Can't continue")
                        Exit Sub
                    End If

                    ' A missing muid_g column is reported as a warning only; the test carries on.
                    If modJaldeLix.DataTableColumnExists(l_DT, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else
                        .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If

                    ' The linkid column is checked only when the update link is "linkid" in any
                    ' case; any other link value skips the field check.
                    Select Case m_TargetLink.ToLower
                        Case "linkid"
                            If modJaldeLix.DataTableColumnExists(l_DT, "linkid") Then
                                .Items.Add("LINKID Field found...")
                            Else
                                .Items.Add("LINKID NOT Found ...")
                                .Items.Add("WARNING")
                            End If

                    End Select

                    .Items.Add("Connection successful...")
                    ' The Run button is enabled only at this point, after every check;
                    ' CreateLookupGridWFPOST then builds the lookup grid for this pairing.
                    butRun.Enabled = True
                    CreateLookupGridWFPOST()
                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            ' Any exception, such as a missing table or an empty DataSet with no Tables(0), ends
            ' here; butRun keeps whatever state it had before.
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub
    ''' <summary>
    ''' Tests a target feature table in g_DB against an XML layer export chosen from txtExportFolder
    ''' and cboExportFiles, and adds a geolist column to the target when it lacks one.
    ''' </summary>
    Private Sub ConnectGSEXML()

        Try
            Dim l_CS As String = modJaldeLix.g_CS
            Dim l_pass As Boolean = False
            Dim l_exportFile As String = modJaldeLix.CheckforSlash(txtExportFolder.Text) & cboExportFiles.Text
            '--------------

            DataGridView3.DataSource = Nothing
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                l_pass = True
                If l_pass Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If
                ' Uses a three-part name, database.dbo.[table], with the feature name in square
                ' brackets; the same feature name is also passed as the third argument.
                Dim l_Data As DataSet = modJaldeLix.GetODBCDataSet(l_CS, "select * from " & modJaldeLix.g_DB & ".dbo.[" & cboTargetFeature.Text & "]", cboTargetFeature.Text)
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected Successfully..." & l_DT.Rows.Count.ToString & " Records")

                    'check geolist exists ... add if not
                    If DataTableColumnExists(l_Data.Tables(0), "geolist") = False Then
                        'add field to table
                        Dim l_WF As New clsWorkFlows
                        ' When the target table has no geolist column, clsWorkFlows.AddField adds
                        ' it as a string of size MAX before the test goes on; the loaded DataSet
                        ' is not reloaded afterward.
                        l_WF.AddField(l_CS, g_DB & ".dbo.[" & cboTargetFeature.Text & "]", "geolist", "string", "MAX")
                        l_WF = Nothing
                    End If
                Else
                    .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If


                ' Checking that the file exists first gives a logged "Layer File NOT Found"
                ' instead of an exception from ReadXml.
                If System.IO.File.Exists(l_exportFile) Then
                    .Items.Add("Layer File Found")
                Else
                    .Items.Add("Layer File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                l_Data = Nothing
                l_Data = New DataSet
                ' ReadSchema builds tables and column types from the schema inline in the file; a
                ' file that yields no tables makes Tables(0) throw, and the Catch block logs it.
                l_Data.ReadXml(l_exportFile, XmlReadMode.ReadSchema)
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(l_DT.Rows.Count.ToString & " Records Found")

                    ' In the XML source, muid_g is only warned about, as in the other tests.
                    If modJaldeLix.DataTableColumnExists(l_DT, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else
                        .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If



                    .Items.Add("Connection successful...")
                    butRun.Enabled = True
                    ' CreateLookupGridXML runs only after the target has been read, geolist has
                    ' been ensured and the XML file has loaded.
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
    ''' Tests a shapefile source against a target feature table; it needs a .prj beside the .shp,
    ''' rejects projected coordinates, and reads attributes from copies of the .shp and .dbf.
    ''' </summary>
    Private Sub ConnectSHP()
        Try
            Dim l_CS As String = modJaldeLix.g_CS
            Dim l_pass As Boolean = False
            Dim l_SHP As String = modJaldeLix.CheckforSlash(txtSHPFolder.Text) & cboSHPfiles.Text
            ' Swaps only the extension, e.g. "roads.shp" becomes "roads.prj" in the same folder.
            Dim l_PRJ As String = System.IO.Path.ChangeExtension(l_SHP, ".prj")
            Dim l_GeoRef As String = ""
            '--------------

            DataGridView3.DataSource = Nothing
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                l_pass = True
                If l_pass Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                ' Same target read as the XML test: database.dbo.[feature], with a Nothing result
                ' treated as failure.
                Dim l_Data As DataSet = modJaldeLix.GetODBCDataSet(l_CS, "select * from " & modJaldeLix.g_DB & ".dbo.[" & cboTargetFeature.Text & "]", cboTargetFeature.Text)
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected Successfully..." & l_DT.Rows.Count.ToString & " Records")

                    'check geolist exists ... add if not
                    If DataTableColumnExists(l_Data.Tables(0), "geolist") = False Then
                        'add field to table
                        Dim l_WF As New clsWorkFlows
                        ' The geolist column is added to the target the same way as in the XML
                        ' test, before the shapefile itself is checked.
                        l_WF.AddField(l_CS, g_DB & ".dbo.[" & cboTargetFeature.Text & "]", "geolist", "string", "MAX")
                        l_WF = Nothing
                    End If
                Else
                    .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If


                If System.IO.File.Exists(l_SHP) Then
                    .Items.Add("Layer File Found")
                Else
                    .Items.Add("Layer File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                ' A missing .prj file is fatal, because the coordinate system cannot be checked
                ' without it.
                If System.IO.File.Exists(l_PRJ) Then
                    .Items.Add("Layer Projection File Found")

                    ' The whole WKT text of the .prj is written to the log so the user can see the
                    ' coordinate system.
                    l_GeoRef = System.IO.File.ReadAllText(l_PRJ)
                    .Items.Add(l_GeoRef)

                    'Check Projection and Data Type
                    If l_GeoRef.ToUpper.StartsWith("PROJCS") Then
                        ' A WKT that begins with PROJCS, e.g. a UTM zone, is rejected; only
                        ' geographic (GEOGCS) data goes on.
                        .Items.Add("PROJECTED COORDINATES NOT SUPPORTED. Geographic Only.")
                        .Items.Add("FAILED")
                        Exit Sub
                    End If

                    ' Text that starts with neither PROJCS nor GEOGCS passes with no projection
                    ' message at all.
                    If l_GeoRef.ToUpper.StartsWith("GEOGCS") Then
                        'NAD83 or WGS84
                        If l_GeoRef.ToLower.Contains("gcs_north_american_1983") Or l_GeoRef.ToUpper.Contains("GCS_WGS_1984") Then
                            .Items.Add("Projection Recognized...")

                        Else
                            .Items.Add("Warning: Projection not recognized...")
                        End If
                    End If
                Else
                    .Items.Add("Layer Projection File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                'real datafile
                modJaldeLix.CreateFolder(g_RootData & "\_temp")
                ' The copy gets the fixed name temp, so the DBF query below can use the plain
                ' table name "temp"; overwrite True replaces the copy from an earlier run.
                System.IO.File.Copy(l_SHP, g_RootData & "\_temp\temp.shp", True)
                ' The .dbf path is made by dropping the last three characters and adding "dbf",
                ' e.g. "roads.shp" becomes "roads.dbf"; this depends on a three-character
                ' extension.
                System.IO.File.Copy(l_SHP.Substring(0, l_SHP.Length - 3) & "dbf", g_RootData & "\_temp\temp.dbf", True)
                l_Data = Nothing
                ' Reads the copied attribute table through the folder and query; the failure
                ' message below tells the user this read uses Jet OLE DB.
                l_Data = modJaldeLix.GetDBFDataSet(g_RootData & "\_temp", "select * from temp")
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(l_DT.Rows.Count.ToString & " Records Found")

                    If modJaldeLix.DataTableColumnExists(l_DT, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else
                        .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If

                    .Items.Add("Connection successful...")
                    butRun.Enabled = True
                    ' CreateLookupGridSHP runs only after the projection and attribute checks have
                    ' passed.
                    CreateLookupGridSHP()
                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    .Items.Add("Layer attributes (.dbf) are read through Jet OLE DB, which only Windows has...")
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
    ''' Tests a Post-GIS target against an XML export, taking the source geometry from the
    ''' geometrytype column of the export's first row rather than assuming a point.
    ''' </summary>
    Private Sub ConnectGSEXMLPOSTGIS()
        'Workflow: Post-GIS
        Dim l_pginfo As String = m_postGIS(1), g_geo As String = m_postGIS(2), g_geoold As String
        g_geoold = ""
        'modify geometry
        Select Case g_geo.ToLower
            ' Line targets become "polyline", so they match only a source whose geometrytype is
            ' "polyline", "Polyline" or "polylinez".
            Case "linestring", "linestringz", "multilinestring", "multilinestringz"
                g_geo = "polyline"
        End Select

        Try
            Dim l_CS As String = modJaldeLix.g_PostGIS
            Dim l_pass As Boolean = False
            Dim l_exportFile As String = modJaldeLix.CheckforSlash(txtExportFolder.Text) & cboExportFiles.Text
            '--------------

            DataGridView3.DataSource = Nothing
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                l_pass = True
                If l_pass Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                ' Post-GIS tables are read with double-quoted names, as in the workflow Post-GIS
                ' test.
                Dim l_Data As DataSet = modJaldeLix.GetODBCDataSet(l_CS, "select * from """ & l_pginfo & """", "sqlite")
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected Successfully..." & l_DT.Rows.Count.ToString & " Records")
                Else
                    .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If


                ' Export file existence is checked before ReadXml so that a missing file is logged
                ' plainly.
                If System.IO.File.Exists(l_exportFile) Then
                    .Items.Add("Layer File Found")
                Else
                    .Items.Add("Layer File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                l_Data = Nothing
                l_Data = New DataSet
                l_Data.ReadXml(l_exportFile, XmlReadMode.ReadSchema)
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(l_DT.Rows.Count.ToString & " Records Found")

                    ' With zero rows g_geoold stays "", so any non-empty target fails the match; a
                    ' missing geometrytype column or a DBNull value throws and is logged by the
                    ' Catch block.
                    If l_DT.Rows.Count > 0 Then g_geoold = CStr(l_DT.Rows(0)("geometrytype"))

                    'If bad change
                    If g_geo = "multipoint" Then g_geo = g_geoold
                    ' For example, target "MultiLineString" becomes "polyline" and matches source
                    ' "Polyline"; source "PointZ" and target "point" both reduce to "point" after
                    ' trimming "z".
                    .Items.Add(g_geoold & "->" & g_geo)

                    ' TrimEnd removes every trailing "z", and the comparison ignores case, so
                    ' "pointz" and "POINT" are equal here.
                    If g_geoold.ToLower.TrimEnd("z") <> g_geo.ToLower.TrimEnd("z") Then
                        .Items.Add("Geometries don't match...")
                        .Items.Add("Can't continue")
                        Exit Sub
                    End If


                    If modJaldeLix.DataTableColumnExists(l_DT, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else
                        .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If

                    .Items.Add("Connection successful...")
                    butRun.Enabled = True
                    ' CreateLookupGridXMLPOST runs only once the geometries agree.
                    CreateLookupGridXMLPOST()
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
    ''' Tests a SQLite target against an XML export; m_sqLITE(4) holds the file, m_sqLITE(1) the
    ''' table and m_sqLITE(2) the geometry.
    ''' </summary>
    Private Sub ConnectGSEXMLSQLite()
        'Workflow: SQLITE
        Dim l_file As String = m_sqLITE(4), l_table As String = m_sqLITE(1), g_geo As String = m_sqLITE(2), g_geoold As String
        g_geoold = ""
        Try
            ' The SQLite file path itself is passed to GetSQLite as the connection value.
            Dim l_CS As String = l_file
            Dim l_pass As Boolean = False
            Dim l_exportFile As String = modJaldeLix.CheckforSlash(txtExportFolder.Text) & cboExportFiles.Text
            '--------------

            DataGridView3.DataSource = Nothing
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                l_pass = True
                If l_pass Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                ' The table name is bracket-quoted, which SQLite accepts for identifiers.
                Dim l_Data As DataSet = modJaldeLix.GetSQLite(l_CS, "select * from [" & l_table & "]", "sqlite")
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected Successfully..." & l_DT.Rows.Count.ToString & " Records")
                Else
                    .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If


                If System.IO.File.Exists(l_exportFile) Then
                    .Items.Add("Layer File Found")
                Else
                    .Items.Add("Layer File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                l_Data = Nothing
                l_Data = New DataSet
                l_Data.ReadXml(l_exportFile, XmlReadMode.ReadSchema)
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(l_DT.Rows.Count.ToString & " Records Found")

                    ' The source geometry is the first row's geometrytype value; an empty file
                    ' leaves it "", and a missing column or DBNull throws into the Catch block.
                    If l_DT.Rows.Count > 0 Then g_geoold = CStr(l_DT.Rows(0)("geometrytype"))

                    'geometry is empty
                    If g_geo = "empty" Then g_geo = g_geoold
                    If g_geo = "multipoint" Then g_geo = g_geoold

                    ' A target of "empty" or "multipoint" was replaced by the source type, so it
                    ' always passes. Line targets reject only a "point" source. Point targets
                    ' accept only a source of exactly "point" in any case, so a "point z" source
                    ' fails. Any other target, e.g. "polygon", is not checked.
                    Select Case g_geo.ToLower
                        ' Only these exact spellings count as line targets; other values fall
                        ' through to no check.
                        Case "linestring", "multilinestring", "linestring z", "multiline z", "multilinestring z", "multilinestringz"
                            Select Case g_geoold.ToLower
                                Case "point"
                                    .Items.Add("Geometries don't match...")
                                    .Items.Add("Can't continue")
                                    Exit Sub
                            End Select
                        Case "point", "point z"
                            Select Case g_geoold.ToLower
                                Case "point"

                                Case Else
                                    .Items.Add("Geometries don't match...")
                                    .Items.Add("Can't continue")
                                    Exit Sub
                            End Select
                    End Select


                    ' The source-to-target line is logged only after the geometry check, so a
                    ' failed match shows no arrow line.
                    .Items.Add(g_geoold & "->" & g_geo)

                    ' In the SQLite XML path, muid_g is only warned about.
                    If modJaldeLix.DataTableColumnExists(l_DT, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else
                        .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If

                    .Items.Add("Connection successful...")
                    butRun.Enabled = True
                    ' CreateLookupGridXMLSQLite runs only after the SQLite read, the XML read and
                    ' the geometry check have passed.
                    CreateLookupGridXMLSQLite()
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
    ''' Tests a SQLite target against a workflow table, checking geometry, muid_g and, when the
    ''' update link is linkid, a linkid column.
    ''' </summary>
    Private Sub ConnectGSEWFSQLite()
        'Workflow: SQLITE
        Dim l_file As String = m_sqLITE(4), l_table As String = m_sqLITE(1), g_geo As String = m_sqLITE(2)

        ' m_TargetLink is set from cboUpdateLink before the test, as in the Post-GIS workflow
        ' test.
        m_TargetLink = cboUpdateLink.Text

        Try
            Dim l_CS As String = l_file
            Dim l_pass As Boolean = False
            Dim l_exportFile As String = modJaldeLix.CheckforSlash(txtExportFolder.Text) & cboExportFiles.Text
            '--------------

            DataGridView3.DataSource = Nothing
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")
                l_pass = True
                .Items.Add("WF Link: " & cboUpdateLink.Text)
                If l_pass Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                ' The SQLite table is read through the file path in l_CS, with a bracket-quoted
                ' table name.
                Dim l_Data As DataSet = modJaldeLix.GetSQLite(l_CS, "select * from [" & l_table & "]", "sqlite")
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected Successfully..." & l_DT.Rows.Count.ToString & " Records")
                Else
                    .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                ' As in the Post-GIS workflow test, the workflow table comes from
                ' cboWorkflowTables through GsGO_CS(False, "60").
                l_Data = modJaldeLix.GetODBCDataSet(GsGO_CS(False, "60"), "select * from " & cboWorkflowTables.Text, "source")
                If Not l_Data Is Nothing Then
                    Dim l_DT As DataTable = l_Data.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(l_DT.Rows.Count.ToString & " Records Found")

                    ' The source type defaults to "point" when the workflow table has no rows; the
                    ' inner Try also keeps "point" if the geometrytype column is missing or cannot
                    ' be cast.
                    Dim l_gTarget As String = "point"
                    If l_DT.Rows.Count > 0 Then
                        Try
                            l_gTarget = CStr(l_DT.Rows(0)("geometrytype"))
                        Catch ex As Exception

                        End Try
                    End If

                    ' Unlike the XML SQLite test, the arrow line is logged before the geometry
                    ' check.
                    .Items.Add(l_gTarget & "->" & g_geo)

                    'Valid
                    Select Case g_geo.ToLower
                        ' Line targets fail only against a "point" source. Point targets need a
                        ' "point" source. Any other target spelling, such as "linestringz", passes
                        ' unchecked.
                        Case "linestring", "multilinestring", "linestring z", "multiline z", "multilinestring z", "multilinestringz"
                            If l_gTarget.ToLower = "point" Then
                                .Items.Add("Geometries don't match...")
                                .Items.Add("Can't continue")
                                Exit Sub
                            End If
                        Case "point", "point z"
                            If l_gTarget.ToLower <> "point" Then
                                .Items.Add("Geometries don't match...")
                                .Items.Add("Can't continue")
                                Exit Sub
                            End If
                    End Select

                    If modJaldeLix.DataTableColumnExists(l_DT, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else
                        .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If

                    ' linkid is looked for only when the chosen update link is "linkid"; a missing
                    ' column only warns.
                    Select Case m_TargetLink.ToLower
                        Case "linkid"
                            If modJaldeLix.DataTableColumnExists(l_DT, "linkid") Then
                                .Items.Add("LINKID Field found...")
                            Else
                                .Items.Add("LINKID NOT Found ...")
                                .Items.Add("WARNING")
                            End If


                    End Select

                    .Items.Add("Connection successful...")
                    butRun.Enabled = True
                    ' CreateLookupGridWFSQLite builds the grid after every check has passed.
                    CreateLookupGridWFSQLite()
                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

            End With
        Catch ex As Exception
            ' Errors from either read, or from Tables(0) on an empty DataSet, are logged here with
            ' "FAILED".
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub

#End Region

End Class
