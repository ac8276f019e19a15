' Imports a delimited source file into an existing database table over ODBC, and dispatches the
' form's update button to the matching import routine for each supported file type. UpdateTableCSV
' reads the target table's muid_g keys, opens the source file as a table, maps source fields onto
' target columns through the DataGridView3 mapping grid, and saves the result through an
' OdbcDataAdapter. Each Update* wrapper runs its table routine twice, first as an update pass
' (argUpdate True) that rewrites rows whose muid_g already exists, then as an insert pass (False)
' that adds rows whose muid_g is not found. Progress and errors are reported only through ListBox1
' and ProgressBar1.
Option Explicit On

Partial Public Class frmSQLShapeImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes one pass over the source rows: with argUpdate True it writes only rows whose MUID
    ''' already exists in the target, and with False it writes only rows whose MUID does not.
    ''' Changes collect in the adapter's DataSet and are sent in a single Update call at the end, so
    ''' an exception before that call writes nothing for the pass.
    ''' </summary>
    Private Sub UpdateTableCSV(ByVal argUpdate As Boolean)

        'Routine Append new data to Existing DataSet...

        Dim blnBoltMode As Boolean
        Dim intRowCount As Integer
        Dim objMemStream As IO.BinaryReader
        Dim objODBCCommandBuilder As System.Data.Odbc.OdbcCommandBuilder
        Dim ToByteArray As clsToByteArray
        Dim strODBC As String
        Dim OdbcDataAdapter1 As System.Data.Odbc.OdbcDataAdapter
        Dim rs2 As System.Data.DataTableReader
        Dim ds As DataSet
        Dim ds2 As DataSet
        Dim ds3 As DataSet
        Dim dt As DataTable
        Dim bnAddress As Boolean
        Dim blnHasMuid As Boolean
        Dim blnMatchGUID As Boolean
        Dim longACSPopulation As Integer
        Dim GUIDS As List(Of String)
        Dim GSIDList As List(Of Integer)
        Dim MUID As String
        Dim R As DataRow
        Dim blnFoundGSID As Boolean
        Dim intRecordsUpdated As Integer

        Try

            objMemStream = Nothing

            strODBC = m_ODBC.CS

            Dim strSQL As String = ""
            ' This first load only supplies the target's column names and its existing muid_g
            ' values; it is released once GUIDS has been filled.
            ds = modJaldeLix.GetODBCDataSet(m_ODBC.CS, "select * from " & Me.cboSQL.Text, cboSQL.Text)

            strSQL = "select "
            ' Builds a column list without the geometry column. For columns a, geometry and b, the
            ' text "select a, b, " is trimmed to "select a, b".
            For Each column As DataColumn In ds.Tables(0).Columns
                If column.Caption.ToLower <> "geometry" Then
                    strSQL = strSQL & column.Caption & ", "
                End If
            Next

            strSQL = strSQL.Trim
            strSQL = strSQL.Trim(","c)


            strSQL = strSQL & " from " & cboSQL.Text

            GUIDS = New List(Of String)
            GSIDList = New List(Of Integer)

            Dim intCount As Integer = 0
            ' GUIDS holds every non-null muid_g in the target, and GSIDList holds the position of
            ' each such row in that table.
            For Each row As DataRow In ds.Tables(0).Rows
                If IsDBNull(row("muid_g")) = False Then
                    GUIDS.Add(row.Item("muid_g"))
                    GSIDList.Add(intCount)
                End If
                intCount += 1
            Next

            ds = Nothing

            ' The update pass selects every column except geometry, so geometry is not part of the
            ' fetched rows. The insert pass selects all columns so that new rows can fill any of
            ' them.
            If argUpdate = False Then
                strSQL = "select * from " & cboSQL.Text
            End If


            OdbcDataAdapter1 = New System.Data.Odbc.OdbcDataAdapter(strSQL, New System.Data.Odbc.OdbcConnection(strODBC))
            ds2 = New DataSet
            OdbcDataAdapter1.Fill(ds2, "import")
            ' The command builder generates the INSERT and UPDATE commands from the select above,
            ' with names quoted in square brackets. Generated updates need a key column in that
            ' select.
            objODBCCommandBuilder = New System.Data.Odbc.OdbcCommandBuilder(OdbcDataAdapter1)
            objODBCCommandBuilder.QuotePrefix = "["
            objODBCCommandBuilder.QuoteSuffix = "]"

            dt = ds2.Tables(0)

            If dt Is Nothing = False Then
                ListBox1.Items.Add(cboSQL.Text & " Opened for update")
            End If

            longACSPopulation = 5000

            ToByteArray = New clsToByteArray

            Dim blnFound As Boolean = False
            bnAddress = True

            ds3 = New DataSet
            ' The source is opened through the same helper, with the folder and file name given
            ' where the target uses the ODBC connection string, and with every row read into
            ' memory.
            ds3 = modJaldeLix.GetODBCDataSet(txtShpPath.Text & "\" & cboShp.Text, "Select * from [" & cboShp.Text & "]", cboShp.Text)

            rs2 = ds3.Tables(0).CreateDataReader

            ListBox1.Items.Add("Data Reader Created")

            Dim blnWriteRecord As Boolean = False
            blnHasMuid = False


            ' blnHasMuid is set when the source carries its own muid_g column. The loop repeats the
            ' check by field name, ignoring case.
            blnHasMuid = DataTableColumnExists(rs2.GetSchemaTable, "muid_g")

            For intCount = 0 To rs2.FieldCount - 1
                If rs2.GetName(intCount).ToLower = "muid_g" Then
                    blnHasMuid = True
                End If
            Next

            ' Address splitting is enabled only if the target has all three columns address, gsnum
            ' and gsstreet. Any one missing turns it off.
            If DataTableColumnExists(dt, "address") = False Then
                bnAddress = False
            End If

            If DataTableColumnExists(dt, "gsnum") = False Then
                bnAddress = False
            End If

            If DataTableColumnExists(dt, "gsstreet") = False Then
                bnAddress = False
            End If

            Dim strMuidField As String = ""

            blnMatchGUID = False
            While rs2.Read

                blnWriteRecord = False
                strMuidField = ""
                MUID = ""
                Dim strGeomType As String = "point"

                ' The MUID comes from the source's own muid_g column if it has one. Otherwise it
                ' comes from the source field mapped to muid_g in the grid, and otherwise from a
                ' new GUID.
                If blnHasMuid = True Then
                    If IsDBNull(rs2("muid_g")) = False Then
                        MUID = rs2("muid_g")
                    Else
                        MUID = ""
                    End If
                Else
                    blnMatchGUID = False
                    ' Each grid row maps a target column (cell 0) to a source field name (cell 1)
                    ' or "none", with an optional constant in cell 2.
                    For Each GR As DataGridViewRow In Me.DataGridView3.Rows
                        If GR.Cells(0).Value.ToString.ToLower = "muid_g" Then 'Guid
                            strMuidField = GR.Cells(1).Value.ToString
                            If strMuidField <> "" And strMuidField.ToLower <> "none" Then
                                blnMatchGUID = True
                                If IsDBNull(rs2(strMuidField)) = False Then
                                    MUID = rs2(strMuidField)
                                Else
                                    MUID = ""
                                End If
                            End If
                        End If
                    Next
                    ' Without a muid_g mapping every source row gets a fresh GUID, so it never
                    ' matches an existing row. Such rows are written only by the insert pass.
                    If blnMatchGUID = False Then
                        Dim ID As Guid = Guid.NewGuid
                        MUID = ID.ToString
                    End If
                End If

                ' Write decision: if MUID is found at index 3, the update pass writes into that
                ' existing row and the insert pass skips it. If it is not found (-1), only the
                ' insert pass writes it, as a new row.
                Dim intLoc As Integer = GUIDS.IndexOf(MUID)
                If intLoc >= 0 Then
                    If intLoc >= 0 Then
                        If argUpdate = True Then
                            blnWriteRecord = True
                        End If
                    Else
                        If argUpdate = False Then
                            blnWriteRecord = True
                        End If
                    End If
                Else
                    If argUpdate = False Then
                        blnWriteRecord = True
                    End If
                End If

                If blnWriteRecord = True Then

                    If intLoc >= 0 Then
                        If intLoc >= 0 Then
                            R = Nothing
                            ' Finds the existing row by a linear scan comparing muid_g as text.
                            For Each drKey As DataRow In dt.Rows
                                If IsDBNull(drKey("muid_g")) = False AndAlso drKey("muid_g").ToString = MUID Then R = drKey : Exit For
                            Next
                        Else
                            R = dt.Rows.Add()
                            R("created") = DateTime.Now
                            If DataTableColumnExists(dt, "costfactor") = True Then
                                R("costfactor") = 1.0
                            End If
                        End If
                    Else
                        ' New rows get a created timestamp. Every other column stays at its
                        ' default until the mapping loop below fills it.
                        R = dt.Rows.Add()
                        R("created") = DateTime.Now
                    End If

                    Dim dblShapeArea As Double = 0.0
                    Dim dblShapeLength As Double = 0.0

                    intRecordsUpdated += 1

                    For Each C As DataColumn In dt.Columns

                        Select Case C.Caption.ToLower

                            ' Geometry columns are never set from the mapping. muid_g is assigned
                            ' after the loop, and gsid is left untouched.
                            Case "geometry", "geometrytype"
                                ' Do Nothing

                            Case "muid_g", "gsid"

                            Case Else

                                ' Looks for the grid row whose target name matches this column,
                                ' ignoring case.
                                For Each GR As DataGridViewRow In Me.DataGridView3.Rows
                                    If C.Caption.ToLower = GR.Cells(0).Value.ToString.ToLower Then
                                        Dim strColumnName As String = GR.Cells(1).Value.ToString
                                        If strColumnName.ToLower <> "none" Then
                                            ' A null source value leaves the column as it was: the
                                            ' old value on an updated row, or the default on a new
                                            ' row.
                                            If IsDBNull(rs2.Item(strColumnName)) = False Then

                                                Select Case C.DataType.Name.ToLower

                                                    Case "datetime"
                                                        ' Text that does not parse as a date falls back to
                                                        ' its first four characters as a year. For example
                                                        ' "1987xyz" gives 1987 > 1900 and so "01/01/1987".
                                                        ' "1850xyz" gives no value.
                                                        If IsDate(rs2.Item(strColumnName).ToString) = True Then
                                                            R.Item(C.Caption) = rs2.Item(strColumnName).ToString
                                                        ElseIf rs2.Item(strColumnName).ToString.Length >= 4 Then
                                                            Dim strYear As String = rs2.Item(strColumnName).ToString.Substring(0, 4)
                                                            If Val(strYear) > 1900 Then
                                                                strYear = "01/01/" & strYear
                                                                If IsDate(strYear) = True Then
                                                                    R.Item(C.Caption) = strYear
                                                                End If
                                                            End If
                                                        End If

                                                    Case "double", "integer", "int16", "int32"
                                                        ' Val reads the leading number of the text, so
                                                        ' "12.5m" becomes 12.5 and text with no leading
                                                        ' number becomes 0.
                                                        R.Item(C.Caption) = Val(rs2.Item(strColumnName))

                                                    Case Else
                                                        ' Columns whose names start with "ord_" take the
                                                        ' full text. Other text columns are cut to the first
                                                        ' 255 characters.
                                                        If C.Caption.StartsWith("ord_") = True Then
                                                            R.Item(C.Caption) = rs2.Item(strColumnName).ToString
                                                        ElseIf rs2.Item(strColumnName).ToString.Length > 255 Then
                                                            R.Item(C.Caption) = Mid(rs2.Item(strColumnName).ToString, 1, 255)
                                                        Else
                                                            R.Item(C.Caption) = rs2.Item(strColumnName).ToString
                                                        End If

                                                        Dim strNum As Integer = 0
                                                        Dim strstreet As String = ""
                                                        If bnAddress = True Then
                                                            If C.Caption.ToLower = "address" Then
                                                                ' After the address column is written, the number
                                                                ' and street that SplitAddress leaves in strNum and
                                                                ' strstreet go into gsnum and gsstreet.
                                                                SplitAddress(R.Item(C.Caption), strNum, strstreet)
                                                                R.Item("gsnum") = strNum
                                                                R.Item("gsstreet") = strstreet
                                                            End If
                                                        End If

                                                End Select

                                            End If
                                            ' Stops at the first grid row that names a source
                                            ' field for this column. A later row for the same
                                            ' column is not consulted.
                                            Exit For

                                        ElseIf GR.Cells(2).Value <> "" Then
                                            Select Case C.DataType.Name.ToLower
                                                Case "datetime"
                                                    If IsDate(GR.Cells(2).Value.ToString) = True Then
                                                        R.Item(C.Caption) = GR.Cells(2).Value.ToString
                                                    ElseIf GR.Cells(2).Value.ToString.Length >= 4 Then
                                                        Dim strYear As String = GR.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                        If Val(strYear) > 1900 Then
                                                            strYear = "01/01/" & strYear
                                                            If IsDate(strYear) = True Then
                                                                R.Item(C.Caption) = strYear
                                                            End If
                                                        End If
                                                    End If

                                                Case "double", "integer", "int16", "int32"
                                                    R.Item(C.Caption) = Val(GR.Cells(2).Value.ToString)


                                                Case Else
                                                    R.Item(C.Caption) = GR.Cells(2).Value.ToString
                                            End Select

                                        End If
                                    End If
                                Next


                        End Select
                    Next

                    ' Every written row, new or updated, is stamped as last updated now, not
                    ' deleted and active, and keeps the MUID that was matched or generated.
                    R("lastupdated") = Date.Now
                    R("flagdelete") = 0
                    R("flagactive") = 1

                    R.Item("muid_g") = MUID

                    ' Source coordinates are copied when present, with nulls stored as 0. The
                    ' source table and the reader share a schema, so the column check on ds3
                    ' applies to rs2.
                    If DataTableColumnExists(ds3.Tables(0), "xlong") = True Then
                        If IsDBNull(rs2("xlong")) = True Then
                            R("xlong") = 0
                        Else
                            R("xlong") = rs2("xlong")
                        End If
                    End If

                    If DataTableColumnExists(ds3.Tables(0), "ylat") = True Then
                        If IsDBNull(rs2("ylat")) = True Then
                            R("ylat") = 0
                        Else
                            R("ylat") = rs2("ylat")
                        End If
                    End If

                    ' x1 and y1 are checked after xlong and ylat, so when both pairs exist, x1 and
                    ' y1 overwrite xlong and ylat.
                    If DataTableColumnExists(ds3.Tables(0), "x1") = True Then
                        If IsDBNull(rs2("x1")) = True Then
                            R("xlong") = 0
                        Else
                            R("xlong") = rs2("x1")
                        End If
                    End If

                    If DataTableColumnExists(ds3.Tables(0), "y1") = True Then
                        If IsDBNull(rs2("y1")) = True Then
                            R("ylat") = 0
                        Else
                            R("ylat") = rs2("y1")
                        End If
                    End If


                    ' Only the polyline and polygon cases copy geometry and its bounding box. The
                    ' point case writes nothing here.
                    Select Case strGeomType.ToLower

                        Case "point"

                        Case "polyline", "polygon"
                            R("geometry") = rs2("geometry")
                            R("minx") = rs2("minx")
                            R("maxx") = rs2("maxx")
                            R("miny") = rs2("miny")
                            R("maxy") = rs2("maxy")

                    End Select


                End If

            End While

            Debug.WriteLine(ds2.Tables(0).Rows.Count)

            ' Sends all added and changed rows of the "import" table to the database in one call,
            ' using the generated commands.
            OdbcDataAdapter1.Update(ds2, "import")

        Catch ex As Exception
            ' Any failure in the pass is reported in the list box and swallowed, so the caller
            ' goes on to its next pass.
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try

    End Sub

#Region " Updates SHP Routines "

    ''' <summary>
    ''' Picks the import routine from the selected file's ending. A name matching none of these
    ''' endings runs no file import.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If cboShp.Text.ToLower.EndsWith(".shp") = True Then
            Call UpdateShp()
        ElseIf cboShp.Text.ToLower.EndsWith(".gse.xml") = True Then
            Call UpdateXML()
        ElseIf cboShp.Text.ToLower.EndsWith(".backup.xml") = True Then
            Call UpdateBackupXML()
        ElseIf cboShp.Text.ToLower.EndsWith(".csv") = True Then
            Call UpdateCSV()
        ElseIf cboShp.Text.ToLower.EndsWith(".sqlite") = True Then
            Call UpdateSQLite()
        End If

        ' The PostGIS update runs whenever the box is checked, whatever file type was handled
        ' above.
        If chkPostGIS.Checked = True Then
            Call UpdateTablePOSTGIS(False)
        End If

    End Sub

    Private Sub UpdateShp()

        Dim objTransfomer As Object
        objTransfomer = m_Transformer

        Dim objFeature As Object

        ListBox1.Items.Add("Start Build")

        ' The bar is set to half and the message queue is pumped, so the UI repaints before the
        ' long synchronous import blocks it.
        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 50
        Application.DoEvents()

        ' Update runs before insert. Each pass reloads the target's muid_g values, so running
        ' insert first would let the update pass rewrite the rows just inserted.
        Call UpdateTable(True)
        Call UpdateTable(False)

        ListBox1.Items.Add("Build Complete...")

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 0
        ' After a build the bar is reset and the button is disabled, so the same import is not
        ' started twice from this state.
        Button2.Enabled = False

    End Sub

    Private Sub UpdateCSV()

        Dim objTransfomer As Object
        objTransfomer = m_Transformer

        Dim objFeature As Object

        ListBox1.Items.Add("Start Build")

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 50
        Application.DoEvents()

        ' Same update-then-insert order as the shapefile path, using the CSV routine in this file.
        Call UpdateTableCSV(True)
        Call UpdateTableCSV(False)

        ListBox1.Items.Add("Build Complete...")

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 0
        Button2.Enabled = False


    End Sub

    Private Sub UpdateBackupXML()

        Dim objTransfomer As Object
        objTransfomer = m_Transformer

        Dim objFeature As Object

        ListBox1.Items.Add("Start Build")

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 50
        Application.DoEvents()

        ' Backup XML files follow the same two-pass order.
        Call UpdateTableBackupXML(True)
        Call UpdateTableBackupXML(False)

        ListBox1.Items.Add("Build Complete...")

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 0
        Button2.Enabled = False


    End Sub


    Private Sub UpdateSQLite()

        Dim objTransfomer As Object
        objTransfomer = m_Transformer

        Dim objFeature As Object

        ListBox1.Items.Add("Start Build")

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 50
        Application.DoEvents()

        ' SQLite sources follow the same two-pass order.
        Call UpdateTableSQLITE(True)
        Call UpdateTableSQLITE(False)

        ListBox1.Items.Add("Build Complete...")

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 0
        Button2.Enabled = False


    End Sub

    Private Sub UpdateXML()

        Dim objTransfomer As Object
        objTransfomer = m_Transformer

        Dim objFeature As Object

        ListBox1.Items.Add("Start Build")

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 50
        Application.DoEvents()

        ' Files ending in ".gse.xml" follow the same two-pass order.
        Call UpdateTableXML(True)
        Call UpdateTableXML(False)

        ListBox1.Items.Add("Build Complete...")

        ProgressBar1.Style = ProgressBarStyle.Continuous
        ProgressBar1.Value = 0
        Button2.Enabled = False


    End Sub

#End Region


End Class
