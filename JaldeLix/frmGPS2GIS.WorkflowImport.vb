' Runs the two import steps of this GPS-to-GIS form and reports each step as a line in ListBox1,
' ending with "FAILED" whenever a step stops the work. ConnectSHPSQLite checks that a SQLite table
' can be queried and that a shapefile layer has a geographic .prj and a readable .dbf, then
' enables butRun and calls CreateLookupGridSHPSQLite. DataGridView3 acts as the field lookup grid:
' column 0 holds a target field name, column 1 the source field mapped to it, column 2 a fixed
' value, and columns 4 and 5 show the source type and any type mismatch found by comparing m_DsGPS
' with m_DsGIS. UpdateTableWF reads a workflow table and matches its rows to a SQL Server target
' table by muid_g. It copies the mapped values through the grid, saves the rows with an ODBC
' adapter, and then rebuilds geom from the geolist text column.
Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs a connection test in which each check must pass before the next one runs, and any
    ''' failure returns early with "FAILED" as the last list entry. Only the full success path
    ''' enables butRun and fills the lookup grid.
    ''' </summary>
    Private Sub ConnectSHPSQLite()
        ' Slot 4 of m_sqLITE serves as the SQLite connection string and slot 1 as the table name
        ' for the test query.
        Dim sConnect As String = m_sqLITE(4)
        Dim sTable As String = m_sqLITE(1)
        Dim sSchema As String = m_sqLITE(2)
        Try
            Dim sCS As String = sConnect
            Dim bExists As Boolean = False
            ' This path keeps the .shp extension, and the .prj and .dbf paths are built from it.
            ' For example, roads.shp gives roads.prj and roads.dbf.
            Dim strFullLayerName As String = modJaldeLix.CheckforSlash(txtSHPFolder.Text) & cboSHPfiles.Text

            Dim strPRJFile As String = System.IO.Path.ChangeExtension(strFullLayerName, ".prj")

            Dim strProjection As String = ""

            ' The grid is cleared first so that a failed test never leaves the previous layer's
            ' lookup rows on screen.
            DataGridView3.DataSource = Nothing
            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")

                bExists = True
                Select Case bExists
                    Case True
                        .Items.Add("ODBC information found...")
                    Case False
                        .Items.Add("Could not find ODBC information...")
                        .Items.Add("FAILED")
                        Exit Sub
                End Select

                ' The test query loads the whole table, and its row count is reported as proof
                ' that the connection works.
                Dim DSFile As DataSet = modJaldeLix.GetSQLite(sCS, "select * from [" & sTable & "]", "sqlite")

                If DSFile IsNot Nothing Then
                    Dim dt As DataTable = DSFile.Tables(0)
                    .Items.Add("Connected Successfully..." & dt.Rows.Count.ToString & " Records")
                Else
                    .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                If System.IO.File.Exists(strFullLayerName) Then
                    .Items.Add("Layer File Found")
                Else
                    .Items.Add("Layer File NOT Found")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

                If System.IO.File.Exists(strPRJFile) Then
                    .Items.Add("Layer Projection File Found")
                    strProjection = System.IO.File.ReadAllText(strPRJFile)
                    .Items.Add(strProjection)
                    ' A projected .prj stops the test. A GEOGCS .prj is checked against two datum
                    ' names, and a .prj that starts with neither word passes with no message.
                    If strProjection.ToUpper.StartsWith("PROJCS") Then
                        .Items.Add("PROJECTED COORDINATES NOT SUPPORTED. Geographic Only.")
                        .Items.Add("FAILED")
                        Exit Sub
                    ElseIf strProjection.ToUpper.StartsWith("GEOGCS") Then
                        ' The NAD83 name is compared after ToLower and the WGS84 name after
                        ' ToUpper, so each literal matches in its own casing. An unknown datum
                        ' only adds a warning and does not stop the test.
                        Dim bCorrectDatum As Boolean = strProjection.ToLower.Contains("gcs_north_american_1983") Or strProjection.ToUpper.Contains("GCS_WGS_1984")
                        If bCorrectDatum = True Then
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

                ' The layer is copied to the fixed names temp.shp and temp.dbf, overwriting them
                ' each run, so the DBF query below can always select from a table called temp.
                modJaldeLix.CreateFolder(modJaldeLix.g_RootData & "\_temp")

                System.IO.File.Copy(strFullLayerName, modJaldeLix.g_RootData & "\_temp\temp.shp", True)
                ' The last three characters of the path are replaced, so roads.shp becomes
                ' "roads." & "dbf" = roads.dbf. This only works for a three-letter extension.
                System.IO.File.Copy(strFullLayerName.Substring(0, strFullLayerName.Length - 3) & "dbf", modJaldeLix.g_RootData & "\_temp\temp.dbf", True)

                DSFile = Nothing
                DSFile = modJaldeLix.GetDBFDataSet(modJaldeLix.g_RootData & "\_temp", "select * from temp")
                If DSFile IsNot Nothing Then
                    Dim dt As DataTable = DSFile.Tables(0)

                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(dt.Rows.Count.ToString & " Records Found")

                    ' A missing muid_g column only adds a warning, because UpdateTableWF can
                    ' generate a GUID per row when no muid_g source is mapped.
                    If modJaldeLix.DataTableColumnExists(dt, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else
                        .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If

                    .Items.Add("Connection successful...")
                    butRun.Enabled = True
                    CreateLookupGridSHPSQLite()

                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    .Items.Add("Layer attributes (.dbf) are read through Jet OLE DB, which only Windows has...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

            End With
        Catch ex As Exception
            ' Any exception, including a failed file copy, is logged with "FAILED" and leaves
            ' butRun in whatever state it already had.
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub

    ''' <summary>
    ''' Entering a cell in column 1, the source-field column, starts editing at once so the user can
    ''' pick or type a mapping with no extra click.
    ''' </summary>
    Private Sub DataGridView3_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView3.CellEnter
        If e.ColumnIndex = 1 Then
            DataGridView3.BeginEdit(True)
        End If
    End Sub

    ''' <summary>
    ''' Runs only for edits to column 1. It resets the type cell (4) and the mismatch cell (5), then
    ''' fills them when both the source field and the target field in column 0 exist in the loaded
    ''' tables.
    ''' </summary>
    Private Sub DataGridView3_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView3.CellValueChanged
        Dim drX As DataGridViewRow = DataGridView3.Rows(e.RowIndex)
        Dim sFieldInW As String = CStr(drX.Cells(e.ColumnIndex).Value)
        Dim sFieldGIS As String = CStr(drX.Cells(0).Value)

        If e.ColumnIndex = 1 Then
            drX.Cells(5).Value = ""
            drX.Cells(4).Value = ""
            If sFieldInW.ToLower <> "none" And sFieldInW.ToLower <> "" Then
                Try
                    ' If either column is missing, or a lookup throws, cells 4 and 5 stay blank,
                    ' and the empty Catch below hides the error.
                    If modJaldeLix.DataTableColumnExists(m_DsGPS.Tables(0), sFieldInW) Then
                        If modJaldeLix.DataTableColumnExists(m_DsGIS.Tables(0), sFieldGIS) Then
                            Dim sWorkType As String = m_DsGPS.Tables(0).Columns(sFieldInW).DataType.Name
                            Dim sGISType As String = m_DsGIS.Tables(0).Columns(sFieldGIS).DataType.Name

                            Select Case sWorkType.ToLower
                                ' A source column of type Int32 shows "number". A String column
                                ' shows its MaxLength, so one limited to 50 characters shows
                                ' "string(50)", and one with no limit shows "string(-1)".
                                Case "double", "int32", "int16", "single"
                                    drX.Cells(4).Value = "number"
                                Case "string"
                                    drX.Cells(4).Value = "string(" & m_DsGPS.Tables(0).Columns(sFieldInW).MaxLength.ToString & ")"
                                Case "datetime"
                                    drX.Cells(4).Value = "datetime"
                                Case Else
                                    drX.Cells(4).Value = "other"
                            End Select
                            ' The mismatch test compares the .NET type names, not the labels
                            ' above, so an Int32 source mapped to a Double target is flagged even
                            ' though both show "number".
                            If sWorkType.ToLower <> sGISType.ToLower Then
                                drX.Cells(5).Value = "Type Mismatch"
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' With argUpdate True, only workflow rows whose muid_g matches an existing target row are
    ''' written into that row. With argUpdate False, only unmatched rows are added as new rows. All
    ''' changes are saved in one adapter Update after the loop, and geom is then rebuilt from
    ''' geolist.
    ''' </summary>
    Private Sub UpdateTableWF(ByVal argUpdate As Boolean)
        Dim iMatchIndex As Integer
        Dim iNewCnt As Integer
        Try
            Dim sCS As String = modJaldeLix.g_CS
            ' Doubling ] keeps a table name that contains ] valid inside the bracketed identifier
            ' used in every SQL string below.
            Dim sTargetTable As String = cboTargetFeature.Text.Replace("]", "]]")

            Dim sSelectInfo As String = ""

            'If field in target feature is not "geolist" then check for "geom" and add "geolist" if it does not exist
            Dim dsTF As DataSet = modJaldeLix.GetODBCDataSet(sCS, "select * from " & modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "]", cboTargetFeature.Text)
            ' The target must carry geolist as a text copy of geom, because rows are edited
            ' through this column and geom is later recomputed from it. A new column needs a
            ' re-query so that dsTF lists it.
            If modJaldeLix.DataTableColumnExists(dsTF.Tables(0), "geolist") = False Then
                Dim cTools As New clsSQLTools
                cTools.AddField(sCS, modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "]", "geolist", "string", "max")

                ' geom.ToString() stores each shape as well-known text, so rows that the import
                ' leaves alone keep their shape when geom is rebuilt from geolist at the end.
                Dim strSQL As String = "update " & modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "] set geolist = geom.ToString()"
                cTools.UpdateODBCTable2(sCS, modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "]", strSQL)
                cTools = Nothing

                dsTF = modJaldeLix.GetODBCDataSet(sCS, "select * from " & modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "]", cboTargetFeature.Text)
            Else
                Dim cTools As New clsSQLTools
                'Always make sure the geolist is up to date
                Dim strSQL As String = "update " & modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "] set geolist = geom.ToString()"
                cTools.UpdateODBCTable2(sCS, modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "]", strSQL)
                cTools = Nothing
            End If


            ' The select lists every column except geom, so the adapter's table and its generated
            ' commands never read or write the geometry column directly.
            sSelectInfo = "select "
            For Each objColGIS As DataColumn In dsTF.Tables(0).Columns
                Select Case objColGIS.Caption.ToLower
                    Case "geom"
                        'do nothing
                    Case Else
                        sSelectInfo = sSelectInfo & objColGIS.Caption & ", "
                End Select
            Next
            sSelectInfo = sSelectInfo.Trim
            ' The first Trim removes the trailing space and the second the trailing comma, so
            ' "select a, b, " becomes "select a, b".
            sSelectInfo = sSelectInfo.Trim(",")
            sSelectInfo = sSelectInfo & " from " & modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "]"

            'loop thru dsTF to get list of muid_g values and dataset index
            Dim lstMuid_g As New List(Of String)
            Dim lstIndex As New List(Of Integer)
            Dim x As Integer = 0
            ' x counts every row, including those with a null muid_g, so lstIndex holds row
            ' positions. dtMain is loaded by a separate query, so a matched row is found in it by
            ' its muid_g rather than by these positions.
            For Each drI As DataRow In dsTF.Tables(0).Rows
                ' Reading muid_g requires that column in the target. If it is absent, the
                ' exception reaches the outer Catch before anything has been written.
                If Not IsDBNull(drI("muid_g")) Then
                    lstMuid_g.Add(drI("muid_g"))
                    lstIndex.Add(x)
                End If
                x = x + 1
            Next
            dsTF = Nothing

            ' This adapter loads the rows to be edited and later saves them, so its select and its
            ' table must stay the same between Fill and Update.
            Dim rdWF As Odbc.OdbcDataAdapter = New Odbc.OdbcDataAdapter(sSelectInfo, New Odbc.OdbcConnection(sCS))

            Dim dsImportFile As New DataSet
            rdWF.Fill(dsImportFile, "import")

            ' The command builder derives the INSERT and UPDATE commands from sSelectInfo, and it
            ' can build UPDATE only when that select returns a key column. Bracket quoting matches
            ' the bracketed names used here.
            Dim rdImportBuilderX As Odbc.OdbcCommandBuilder = New Odbc.OdbcCommandBuilder(rdWF)
            rdImportBuilderX.QuotePrefix = "["
            rdImportBuilderX.QuoteSuffix = "]"

            Dim dtMain As DataTable = dsImportFile.Tables(0)
            If dtMain IsNot Nothing Then
                ListBox1.Items.Add(cboTargetFeature.Text & " Opened for update")
            End If

            Dim toBytes As New clsToByteArray
            Dim bHasMUID_G As Boolean = False

            Dim bSplitAddress As Boolean = True

            ' The workflow table is read from a separate connection, and all of its rows are held
            ' in memory before the loop reads them.
            Dim dsWF As DataSet = modJaldeLix.GetODBCDataSet(modJaldeLix.GsGO_CS(False, "60"), "select * from [" & cboWorkflowTables.Text.Replace("]", "]]") & "]", "source")
            ListBox1.Items.Add("Data Reader Created")

            Dim bWriteRow As Boolean = False
            bHasMUID_G = DataTableColumnExists(dsWF.Tables(0), "muid_g")

            Dim drWFX As DataTableReader = dsWF.CreateDataReader

            For i As Integer = 0 To drWFX.FieldCount - 1
                If drWFX.GetName(i).ToLower = "muid_g" Then
                    bHasMUID_G = True
                End If
            Next

            ' Address splitting is enabled only when the target has all three of address, gsnum
            ' and gsstreet.
            If modJaldeLix.DataTableColumnExists(dtMain, "address") = False Then
                bSplitAddress = False
            End If
            If modJaldeLix.DataTableColumnExists(dtMain, "gsnum") = False Then
                bSplitAddress = False
            End If
            If modJaldeLix.DataTableColumnExists(dtMain, "gsstreet") = False Then
                bSplitAddress = False
            End If

            Dim sWF_MUIG_G As String = ""
            Dim bMUID_G As Boolean = False
            Dim sGeomType As String

            ' Each workflow row is resolved to a muid_g, matched against lstMuid_g, and then
            ' either written into a target row or skipped, depending on argUpdate.
            While drWFX.Read

                sWF_MUIG_G = ""
                bWriteRow = False
                Dim sWFMUID_G As String = ""

                ' A workflow table without a geometrytype column makes this read throw, so every
                ' row is treated as a point.
                Try
                    sGeomType = drWFX("geometrytype")
                Catch ex As Exception
                    sGeomType = "point"
                End Try

                ' A null muid_g becomes "", which matches only a target row whose muid_g is the
                ' empty string, so such a row is normally treated as new.
                If bHasMUID_G Then
                    If IsDBNull(drWFX("muid_g")) = False Then
                        sWFMUID_G = drWFX("muid_g")
                    Else
                        'This is a new record from GPS
                        sWFMUID_G = ""
                    End If
                Else
                    bMUID_G = False
                    For Each drMUID As DataGridViewRow In DataGridView3.Rows
                        If drMUID.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            sWF_MUIG_G = drMUID.Cells(1).Value.ToString
                            If sWF_MUIG_G <> "" And sWF_MUIG_G.ToLower <> "none" Then
                                'sWF_MUIG_G is MUID_G from WorkFlow
                                bMUID_G = True
                                If IsDBNull(drWFX(sWF_MUIG_G)) = False Then
                                    sWFMUID_G = drWFX(sWF_MUIG_G)
                                Else
                                    'This is a new record from GPS
                                    sWFMUID_G = ""
                                End If
                            End If
                        End If
                    Next
                    ' When no grid row maps muid_g, a fresh GUID is used. It never matches, so the
                    ' row is written only in insert mode, and the GUID is later stored in the new
                    ' row.
                    If bMUID_G = False Then
                        Dim objGuid As Guid = System.Guid.NewGuid()
                        sWFMUID_G = objGuid.ToString
                    End If
                End If

                ' An example: a workflow muid_g found in lstMuid_g with argUpdate True gives
                ' bWriteRow True, while the same row with argUpdate False is skipped. A muid_g not
                ' found is written only when argUpdate is False.
                iMatchIndex = lstMuid_g.IndexOf(sWFMUID_G)
                If iMatchIndex >= 0 Then
                    If iMatchIndex >= 0 Then
                        If argUpdate = True Then
                            bWriteRow = True
                        End If
                    Else
                        If argUpdate = False Then
                            bWriteRow = True
                        End If
                    End If
                Else
                    If argUpdate = False Then
                        bWriteRow = True
                    End If
                End If


                If bWriteRow = True Then
                    Dim drNEW As DataRow

                    If iMatchIndex >= 0 Then
                        If iMatchIndex >= 0 Then
                            ' The target row is found by comparing muid_g as text. If the target
                            ' has duplicate muid_g values, the first row in dtMain's order is
                            ' updated.
                            drNEW = dtMain.Rows.Cast(Of DataRow)().First(Function(r) Not IsDBNull(r.Item("muid_g")) AndAlso r.Item("muid_g").ToString = sWFMUID_G)
                        Else
                            drNEW = dtMain.Rows.Add()
                            If modJaldeLix.DataTableColumnExists(dtMain, "costfactor") Then
                                drNEW("costfactor") = 1.0
                            End If
                        End If
                    Else
                        ' A row added with no values starts with column defaults, so target
                        ' columns with no mapping and no fixed value keep those defaults.
                        drNEW = dtMain.Rows.Add()
                    End If

                    Dim dLong As Double = 0.0
                    Dim dLat As Double = 0.0

                    ' iNewCnt counts staged rows only. It appears in the error message to show how
                    ' far the loop got, and rows are not saved until Update runs.
                    iNewCnt = iNewCnt + 1

                    ' gsid, the geometry columns and muid_g are skipped here. muid_g is set after
                    ' this loop, and geometry goes into geolist.
                    For Each column As DataColumn In dtMain.Columns
                        Select Case column.Caption.ToLower
                            Case "gsid"
                                'skip the key
                            Case "geometry", "geometrytype"
                                'skip the geometry collections to set later
                            Case "muid_g"
                                'handled in for updates above
                            Case Else
                                ' A target column is filled from the first grid row whose column 0
                                ' names it, ignoring case. A target column with no grid row is
                                ' left unchanged.
                                For Each drX As DataGridViewRow In DataGridView3.Rows
                                    If column.Caption.ToLower = drX.Cells(0).Value.ToString.ToLower Then
                                        Dim sSourceField As String = drX.Cells(1).Value.ToString
                                        If sSourceField.ToLower <> "none" Then
                                            If IsDBNull(drWFX(sSourceField)) = False Then
                                                Select Case column.DataType.Name.ToLower
                                                    Case "datetime"
                                                        ' A value that is not a date but starts with a year
                                                        ' after 1900 becomes January 1st of that year, so
                                                        ' "2015 survey" is stored as "01/01/2015". "1850" is
                                                        ' skipped and leaves the column unchanged.
                                                        If IsDate(drWFX(sSourceField).ToString) Then
                                                            drNEW(column.Caption) = drWFX(sSourceField).ToString
                                                        ElseIf drWFX(sSourceField).ToString.Length >= 4 Then
                                                            Dim iYear As String = drWFX(sSourceField).ToString.Substring(0, 4)
                                                            If Val(iYear) > 1900 Then
                                                                iYear = "01/01/" & iYear
                                                                If IsDate(iYear) Then
                                                                    drNEW(column.Caption) = iYear
                                                                End If
                                                            Else
                                                                'skip date field since it is prob not a date field
                                                            End If
                                                        End If
                                                    Case "double", "integer", "int16", "int32"
                                                        ' Val keeps only the leading number, so "12.5 ft"
                                                        ' gives 12.5 and text with no number gives 0.
                                                        drNEW(column.Caption) = Val(drWFX(sSourceField))
                                                    Case Else
                                                        drNEW(column.Caption) = drWFX(sSourceField).ToString

                                                        Dim iStreetNum As Integer = 0
                                                        Dim sSTName As String = ""
                                                        If bSplitAddress = True Then
                                                            If column.Caption.ToLower = "address" Then
                                                                ' SplitAddress receives the address just stored and
                                                                ' writes gsnum and gsstreet. Because dtMain's column
                                                                ' order decides what is written last, a grid mapping
                                                                ' for gsnum or gsstreet that comes later in the loop
                                                                ' overwrites these values.
                                                                SplitAddress(drNEW(column.Caption), iStreetNum, sSTName)
                                                                drNEW("gsnum") = iStreetNum
                                                                drNEW("gsstreet") = sSTName
                                                            End If
                                                        End If

                                                End Select
                                            End If
                                            ' A mapped source field ends the grid search even when
                                            ' its value is null, so a null source leaves the
                                            ' target column unchanged.
                                            Exit For
                                        ElseIf drX.Cells(2).Value <> "" Then
                                            Select Case column.DataType.Name.ToLower
                                                Case "datetime"
                                                    If IsDate(drX.Cells(2).Value.ToString) Then
                                                        drNEW(column.Caption) = drX.Cells(2).Value.ToString
                                                    ElseIf drX.Cells(2).Value.ToString.Length >= 4 Then
                                                        Dim iYear As String = drX.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                        If Val(iYear) > 1900 Then
                                                            iYear = "01/01/" & iYear
                                                            If IsDate(iYear) Then
                                                                drNEW(column.Caption) = iYear
                                                            End If
                                                        Else
                                                            'skip date field since it is prob not a date field
                                                        End If

                                                    End If
                                                Case "double", "integer", "int16", "int32"
                                                    drNEW(column.Caption) = Val(drX.Cells(2).Value.ToString)
                                                Case Else
                                                    drNEW(column.Caption) = drX.Cells(2).Value.ToString
                                            End Select
                                        End If

                                    End If
                                Next
                        End Select

                    Next

                    'handle update for muid_g.  If workflow does not have field muid_g, we need to pass back new guid into table
                    drNEW("muid_g") = sWFMUID_G

                    'handle geom update for upload to sql
                    Dim sGeomString As String = ""
                    ' Only point, polyline and polygon produce a geometry string. Any other type
                    ' leaves geolist as it was, so the row keeps its old shape.
                    Select Case sGeomType.ToLower
                        Case "point"
                            ' Invariant culture keeps the decimal point as ".", so xlong -93.25
                            ' and ylat 44.98 give "point (-93.25 44.98)" on any machine locale.
                            sGeomString = "point (" & Convert.ToString(drWFX("xlong"), System.Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(drWFX("ylat"), System.Globalization.CultureInfo.InvariantCulture) & ")"

                        Case "polyline", "polygon"
                            'need to rebuild geometry
                            Dim pnt2DS() As modJaldeLix.PNT2D
                            ' Polylines and polygons are rebuilt from the stored geometry column
                            ' into a PNT2D array and then turned back into text by clsToByteArray.
                            pnt2DS = modJaldeLix.ReadGeometry(drWFX("geometry"))
                            If sGeomType.ToLower = "polygon" Then
                                sGeomString = toBytes.PointstoList2(pnt2DS, "polygon")
                            ElseIf sGeomType.ToLower = "polyline" Then
                                sGeomString = toBytes.PointstoList2(pnt2DS, "polyline")
                            End If
                        Case Else
                            'nothing
                    End Select

                    'if geolist exists in target, update it with the geometry string from the workflow
                    Try
                        ' geolist is written only when a string was built. The column exists after
                        ' the setup step, and the Try keeps a failed assignment from stopping the
                        ' import.
                        If sGeomString <> "" AndAlso modJaldeLix.DataTableColumnExists(drNEW.Table, "geolist") Then
                            drNEW("geolist") = sGeomString
                        End If
                    Catch ex As Exception
                        'skip
                    End Try

                End If

            End While

            ' This single call saves every staged insert and update. If an exception happens
            ' before it, the adapter has written nothing to the target, though the geolist setup
            ' has already run.
            rdWF.Update(dsImportFile, "import")

            'Now we can insert spatial object into Target.
            If LCase(sGeomType) = "polyline" Or LCase(sGeomType) = "polygon" Or LCase(sGeomType) = "point" Then
                ' sGeomType holds the type of the last workflow row read, so that row alone
                ' decides whether geom is rebuilt.
                Dim cTools As New clsSQLTools
                Dim strSQL As String
                ' geom is rebuilt for every row in the table from its geolist text with SRID 4269,
                ' not just for the rows changed by this import.
                strSQL = "update " & modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "] set geom = geometry::STGeomFromText(GEOLIST, 4269)"
                If cTools.UpdateODBCTable2(sCS, cboTargetFeature.Text, strSQL) = True Then

                    ' MakeValid runs only when the rebuild call returns True, and it repairs
                    ' shapes that would otherwise be invalid for later spatial operations.
                    strSQL = "update " & modJaldeLix.g_DB & ".dbo.[" & sTargetTable & "] set geom = geom.MakeValid()"
                    cTools.UpdateODBCTable2(sCS, cboTargetFeature.Text, strSQL)

                End If
            End If

        Catch ex As Exception
            ' The message includes the number of rows staged before the failure, which helps find
            ' the workflow row that caused it.
            ListBox1.Items.Add("Error: " & iNewCnt.ToString & "-" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub


End Class
