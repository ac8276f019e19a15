' Imports rows from an XML dataset file into a table reached over ODBC. SetODBC must first supply
' the connection, fill the table list and set the default source folder. The drop-down lists
' candidate files from that folder. UpdateTableBackupXML reads the chosen file and matches each
' record to an existing table row by its muid_g value; depending on its flag, it either changes
' matching rows or appends unmatched ones. Column mapping comes from DataGridView3, where column 0
' names the target column, column 1 the source field or none, and column 2 a fixed fallback value;
' all changes are written back in one adapter Update at the end.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.Odbc
Imports System.IO

Partial Public Class frmSQLShapeImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Must run before an import: it sets m_ODBC, which UpdateTableBackupXML reads for its
    ''' connection string, and fills cboSQL with one item per schema row's table_name.
    ''' </summary>
    Friend Sub SetODBC(argODBC As ODBCConnectionInfo)
        m_ODBC = argODBC
        Dim clientfn As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        ' The default source folder sits under the user's Documents folder and is keyed by
        ' g_Blob.GoUID, so each GoUID value gets its own folder; cboShp_DropDown lists files from
        ' whatever path this leaves in txtShpPath.
        clientfn = clientfn & "\DalneRex Go\SQLImport\" & g_Blob.GoUID & "\SHPWGS84"
        txtShpPath.Text = clientfn
        Dim dtTables As DataTable = modGetOdbcCNSchema(m_ODBC.CS, "", False)
        For Each row As DataRow In dtTables.Rows
            cboSQL.Items.Add(row("table_name"))
        Next
    End Sub
    ''' <summary>
    ''' With argUpdate True, only source records whose muid_g already exists in the target table are
    ''' written, overwriting mapped columns of that row; with False, only records whose muid_g is
    ''' absent are written, each as a new row. Errors in any step are caught at the end and reported
    ''' in ListBox1 instead of raised.
    ''' </summary>
    Private Sub UpdateTableBackupXML(argUpdate As Boolean)
        Try
            Dim recs As Integer
            Dim ods As DataSet
            Dim da As OdbcDataAdapter
            Dim cb As OdbcCommandBuilder
            Dim dt As DataTable
            Dim CS As String
            Dim geomtype As String


            Dim newGUID As Guid
            Dim TotalRows As Integer
            Dim im As Object = Nothing
            Dim uuidcolumn As String
            Dim gidcolumn As String
            Dim synctimecolumn As String

            CS = m_ODBC.CS
            Dim sql1 As String
            sql1 = ""
            ' The whole target table is read once only to record which muid_g values already
            ' exist; a match is found again in importdt by its muid_g later.
            ods = GetODBCDataSet(m_ODBC.CS, "select * from " & cboSQL.Text, cboSQL.Text)

            ' Builds a column list of every target column except geometry, so that in update mode
            ' the fill below leaves the geometry column out.
            sql1 = "select "
            For Each col As DataColumn In ods.Tables.Item(0).Columns
                If col.Caption.ToLower <> "geometry" Then
                    sql1 = sql1 & col.Caption & ", "
                End If
            Next
            ' Trim drops the trailing space and Trim(","c) the last comma, e.g. "select a, b,"
            ' becomes "select a, b" before the from clause is appended.
            sql1 = sql1.Trim
            sql1 = sql1.Trim(","c)
            sql1 = sql1 & " from " & cboSQL.Text

            Dim importguids As New List(Of String)
            Dim importids As New List(Of Integer)

            TotalRows = 0
            ' Records each muid_g already in the table; IndexOf on this list later decides whether
            ' a source record matches. Rows with a null muid_g are skipped here and so can never
            ' be matched.
            For Each row As DataRow In ods.Tables.Item(0).Rows
                If Not IsDBNull(row("muid_g")) Then
                    importguids.Add(row("muid_g"))
                    importids.Add(TotalRows)
                End If
                TotalRows = TotalRows + 1
            Next
            ods = Nothing

            ' Insert mode reads every column, geometry included, so new rows can receive it.
            If Not argUpdate Then
                sql1 = "select * from " & cboSQL.Text
            End If

            ' The row to update is found in importdt by its muid_g, so this read may return rows
            ' in any order.
            Dim da1 As New OdbcDataAdapter(sql1, New OdbcConnection(CS))
            Dim InputData As New DataSet
            da1.Fill(InputData, "import")
            ' The command builder derives, from sql1, the insert and update commands that
            ' da1.Update uses at the end; the brackets quote column names in those commands.
            cb = New OdbcCommandBuilder(da1)
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"

            Dim importdt As DataTable
            importdt = InputData.Tables.Item(0)
            If importdt IsNot Nothing Then
                ListBox1.Items.Add(cboSQL.Text & " Opened for update")
            End If
            recs = 5000
            Dim tobytearray As New clsToByteArray
            Dim hasguid As Boolean
            Dim ok As Boolean = False
            ok = True
            Dim tempds As New DataSet
            ' The source is the file picked in cboShp, read with its embedded schema so column
            ' types come from the file; only its first table is imported.
            tempds.ReadXml(txtShpPath.Text & "\" & cboShp.Text, XmlReadMode.ReadSchema)
            Dim reader As System.Data.DataTableReader = tempds.Tables(0).CreateDataReader
            ListBox1.Items.Add("Data Reader Created")
            Dim doupdate As Boolean
            doupdate = False
            ' The loop below repeats the check ignoring case, so a source column named MUID_G or
            ' Muid_G also counts.
            hasguid = DataTableColumnExists(reader.GetSchemaTable, "muid_g")
            For rcount = 0 To reader.FieldCount - 1
                If reader.GetName(rcount).ToLower = "muid_g" Then
                    hasguid = True
                End If
            Next

            If Not DataTableColumnExists(importdt, "address") Then ok = False
            If Not DataTableColumnExists(importdt, "gsnum") Then ok = False
            If Not DataTableColumnExists(importdt, "gsstreet") Then ok = False
            Dim guidfield As String = ""
            Dim guidfound As Boolean = False
            ' Each source record is handled on its own: its key is found, the match against the
            ' target is decided, and mapped values are copied into the chosen row.
            While reader.Read
                guidfield = ""
                Dim uuidval As String = ""
                Try
                    ' A record without a readable geometrytype is treated as a point.
                    geomtype = reader("geometrytype")
                Catch ex As Exception
                    geomtype = "point"
                End Try
                doupdate = False
                ' Key source order is the file's own muid_g column, else the source field mapped
                ' to muid_g in DataGridView3, else a freshly generated Guid. A generated Guid
                ' cannot match, so such records are written only in insert mode. A null key
                ' becomes an empty string, which matches only a target row whose muid_g is an
                ' empty string.
                If hasguid Then
                    If Not IsDBNull(reader("muid_g")) Then
                        uuidval = reader("muid_g")
                    Else
                        uuidval = ""
                    End If
                Else
                    guidfound = False
                    For Each dgrow As DataGridViewRow In Me.DataGridView3.Rows
                        If dgrow.Cells(0).Value.ToString.ToLower = "muid_g" Then
                            guidfield = dgrow.Cells(1).Value.ToString
                            If guidfield <> "" And guidfield.ToLower <> "none" Then
                                guidfound = True
                                If Not IsDBNull(reader(guidfield)) Then
                                    uuidval = reader(guidfield)
                                Else
                                    uuidval = ""
                                End If
                            End If
                        End If
                    Next
                    If Not guidfound Then
                        newGUID = Guid.NewGuid
                        uuidval = newGUID.ToString
                    End If
                End If
                Dim importids_idx As Integer
                ' IndexOf compares strings exactly, so keys differing only in letter case do not
                ' match; -1 means the key is new.
                importids_idx = (importguids.IndexOf(uuidval))
                ' Example: a key found at index 3 with argUpdate True gives doupdate True; the
                ' same key with argUpdate False leaves it False, so the record is skipped; a key
                ' not found is written only when argUpdate is False.
                If importids_idx >= 0 Then
                    If importids_idx >= 0 Then
                        If argUpdate Then doupdate = True
                    Else
                        If Not argUpdate Then doupdate = True
                    End If
                Else
                    If Not argUpdate Then doupdate = True
                End If
                If doupdate Then
                    Dim dr As DataRow
                    ' A matched key is located again in importdt by value, since the index from
                    ' importguids refers to the earlier read; a new key gets a blank row appended
                    ' to importdt, which Update later inserts.
                    If importids_idx >= 0 Then
                        If importids_idx >= 0 Then
                            dr = FindRowByGuid(importdt, uuidval)
                        Else
                            dr = importdt.Rows.Add
                        End If
                    Else
                        dr = importdt.Rows.Add
                    End If


                    Dim xval As Double = 0
                    Dim yval As Double = 0
                    TotalRows = TotalRows + 1
                    ' Every target column except the four key and geometry ones is filled through
                    ' a DataGridView3 row whose column 0 names it, ignoring case; a target column
                    ' with no such row keeps its current or default value.
                    For Each col As DataColumn In importdt.Columns
                        Select Case col.Caption.ToLower
                            Case "gsid"
                            Case "geometry"
                            Case "geometrytype"
                            Case "muid_g"
                            Case Else
                                For Each dgrow As DataGridViewRow In Me.DataGridView3.Rows
                                    If col.Caption.ToLower = dgrow.Cells(0).Value.ToString.ToLower Then
                                        Dim gsecol As String = dgrow.Cells(1).Value.ToString
                                        If gsecol.ToLower <> "none" Then
                                            ' A null source value leaves the column untouched, so
                                            ' in update mode the old value survives.
                                            If Not IsDBNull(reader(gsecol)) Then
                                                Select Case col.DataType.Name.ToLower
                                                    ' A value that is not a date but starts with a
                                                    ' four-digit year above 1900 is stored as January 1
                                                    ' of that year when IsDate accepts it, e.g. "1987
                                                    ' approx" becomes "01/01/1987"; anything else is
                                                    ' dropped.
                                                    Case "datetime"
                                                        If IsDate(reader(gsecol).ToString) Then
                                                            dr(col.Caption) = reader(gsecol).ToString

                                                        Else
                                                            If reader(gsecol).ToString.Length >= 4 Then
                                                                Dim acceptdate As String = reader(gsecol).ToString.Substring(0, 4)
                                                                If Val(acceptdate) > 1900 Then
                                                                    acceptdate = "01/01/" & acceptdate
                                                                    If IsDate(acceptdate) Then
                                                                        dr(col.Caption) = acceptdate
                                                                    End If

                                                                End If
                                                            End If

                                                        End If

                                                    Case "double", "integer", "int16", "int32"
                                                        ' Val reads the leading number of the text and gives
                                                        ' 0 when there is none, so non-numeric input is
                                                        ' stored as 0 rather than rejected.
                                                        dr(col.Caption) = Val(reader(gsecol))
                                                    Case Else
                                                        dr(col.Caption) = reader(gsecol).ToString
                                                End Select
                                            End If
                                            ' Stops at the first mapping row that names a source
                                            ' field, so a later row for the same column is not
                                            ' consulted.
                                            Exit For
                                        Else
                                            ' With the source set to none, a non-empty column 2
                                            ' supplies a constant for every written record,
                                            ' converted by the same rules as source values.
                                            If dgrow.Cells(2).Value <> "" Then
                                                Select Case col.DataType.Name.ToLower
                                                    Case "datetime"
                                                        If IsDate(dgrow.Cells(2).Value.ToString) Then
                                                            dr(col.Caption) = dgrow.Cells(2).Value.ToString

                                                        Else
                                                            If dgrow.Cells(2).Value.ToString.Length >= 4 Then
                                                                Dim acceptdate As String = dgrow.Cells(2).Value.ToString.ToString.Substring(0, 4)
                                                                If Val(acceptdate) > 1900 Then
                                                                    acceptdate = "01/01/" & acceptdate
                                                                    If IsDate(acceptdate) Then
                                                                        dr(col.Caption) = acceptdate
                                                                    End If

                                                                End If
                                                            End If

                                                        End If

                                                    Case "double", "integer", "int16", "int32"
                                                        dr(col.Caption) = Val(dgrow.Cells(2).Value.ToString)
                                                    Case Else
                                                        dr(col.Caption) = dgrow.Cells(2).Value.ToString
                                                End Select
                                            End If

                                        End If
                                    End If
                                Next
                        End Select
                    Next
                    ' The key is always written, so a generated Guid is stored with the new row
                    ' and can match on a later run.
                    dr("muid_g") = uuidval

                    ' Points carry no geometry or bounds here; polylines and polygons also copy
                    ' their bounding box, so minx to maxy must exist in both tables or the import
                    ' stops with an error.
                    Select Case geomtype.ToLower
                        Case "point"
                        Case "polyline", "polygon"
                            ' The update pass selects no geometry column, so only added rows get it.
                            If DataTableColumnExists(importdt, "geometry") Then dr("geometry") = reader("geometry")
                            dr("minx") = reader("minx")
                            dr("maxx") = reader("maxx")
                            dr("miny") = reader("miny")
                            dr("maxy") = reader("maxy")
                    End Select
                End If
            End While
            ' One Update call sends all added and changed rows in importdt to the database; if an
            ' exception occurs earlier, this line is not reached and nothing from the run is
            ' saved.
            da1.Update(InputData, "import")

        Catch ex As Exception
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try

    End Sub
    Private Sub cboShp_DropDown(sender As Object, e As System.EventArgs) Handles cboShp.DropDown
        Dim fname As String
        Dim folder As String
        Dim extension As String
        ' The list is rebuilt on every drop-down, so it reflects the folder at that moment; when
        ' the folder does not exist it stays empty.
        cboShp.Items.Clear()
        Dim files() As String
        If Directory.Exists(txtShpPath.Text) Then
            ' Files appear grouped by type in this order: shapefiles, .gse.xml, .backup.xml, .csv
            ' and .sqlite; TrimEnd lets the path end with or without a backslash.
            files = Directory.GetFiles(txtShpPath.Text.TrimEnd("\"c), "*.shp")
            For Each filePath As String In files
                GetFileName(filePath, fname, folder)

                ' Get name of file only ("C:\Dir\example.aspx" to "example.aspx").
                cboShp.Items.Add(fname)

            Next
            files = Directory.GetFiles(txtShpPath.Text.TrimEnd("\"c), "*.gse.xml")
            For Each filePath As String In files
                GetFileName(filePath, fname, folder)

                ' Get name of file only ("C:\Dir\example.aspx" to "example.aspx").
                cboShp.Items.Add(fname)

            Next

            files = Directory.GetFiles(txtShpPath.Text.TrimEnd("\"c), "*.backup.xml")
            For Each filePath As String In files
                GetFileName(filePath, fname, folder)

                ' Get name of file only ("C:\Dir\example.aspx" to "example.aspx").
                cboShp.Items.Add(fname)

            Next
            files = Directory.GetFiles(txtShpPath.Text.TrimEnd("\"c), "*.csv")
            For Each filePath As String In files
                GetFileName(filePath, fname, folder)

                ' Get name of file only ("C:\Dir\example.aspx" to "example.aspx").
                cboShp.Items.Add(fname)

            Next
            files = Directory.GetFiles(txtShpPath.Text.TrimEnd("\"c), "*.sqlite")
            For Each filePath As String In files
                GetFileName(filePath, fname, folder)

                ' Get name of file only ("C:\Dir\example.aspx" to "example.aspx").
                cboShp.Items.Add(fname)

            Next

        End If

    End Sub

    Private Sub ConnectGSEWFSQLite()

    End Sub

    ''' <summary>
    ''' A linear scan returns the first row whose non-null muid_g equals the key exactly, or Nothing
    ''' when no row does. Each call is one pass over the table, so update mode costs rows times
    ''' records.
    ''' </summary>
    Private Function FindRowByGuid(argTable As DataTable, argGuid As String) As DataRow
        For Each r As DataRow In argTable.Rows
            If Not IsDBNull(r("muid_g")) AndAlso r("muid_g").ToString = argGuid Then Return r
        Next
        Return Nothing
    End Function

End Class
