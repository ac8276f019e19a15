' Form-side handlers that build SQL Server tables from DataSet schemas and react to child tools
' and list actions. The .gse.xml menu handler reads the chosen file into a DataSet and passes it
' to CreateTable. CreateTable opens an ODBC connection, sets ANSI_NULLS and QUOTED_IDENTIFIER,
' then concatenates a CREATE TABLE statement with an identity GsID key, a nullable column for each
' mapped DataColumn type, and spatial columns. CreateTableGIS1 and CreateTableWF build the same
' kind of statement with different skipped fields, type maps, trailing columns, connections and
' error reporting. The remaining handlers show the wait cursor while child tools run, move the
' shared txtSQL box between tabs, add and check a MUID_G column, and collect MUID_G values from
' pasted tab-separated text into ListBox1.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates a SQL Server table from a chosen .gse.xml dataset and refreshes the list. Any error
    ''' outside CreateTable is swallowed with no message.
    ''' </summary>
    Private Sub CreateTableFromGseXMLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CreateTableFromGseXMLToolStripMenuItem.Click
        Try

            Dim df As New OpenFileDialog
            With df
                .Filter = "XML files (*.gse.xml)|*.gse.xml"
                .FilterIndex = 1
                .Title = "Pick Source File"
                .Multiselect = False
                .InitialDirectory = "C:\"
            End With

            Dim nfilename As String = ""
            Dim newname As String = ""
            ' Only a Cancel result stops here; any other dialog result goes on to build the table.
            If df.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                Dim nameParts() As String
                Dim retName As String
                Dim retPath As String
                modJaldeLix.GetFileName(df.FileName, retName, retPath)
                ' Everything from the first dot on is dropped, so a retName of "roads.gse.xml"
                ' gives the table name "roads".
                nameParts = retName.Split(".")
                nfilename = nameParts(0)
                ' The name is compared case-insensitively with the listed tables. On a match, the
                ' text of one Rnd() value is appended once, so a value of 0.5 turns "roads" into
                ' "roads0.5". The new name is not checked again.
                For Each it As ListViewItem In Me.ListView1.Items
                    If it.Text.ToLower = nfilename.ToLower Then
                        nfilename = nfilename & Rnd().ToString
                        Exit For
                    End If
                Next

                Dim ds As New DataSet
                ' ReadSchema takes column types and MaxLength from the schema inside the file, and
                ' these drive the SQL types that CreateTable picks. Only Tables(0) is used later.
                ds.ReadXml(df.FileName, XmlReadMode.ReadSchema)

                CreateTable(ds, nfilename)
                ' The list is refreshed so the new table shows up and the next name check can see
                ' it.
                FillListView()

            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' argFldFilter is treated as comma-separated captions, and a caption matches only when
    ''' followed by a comma. The last entry therefore needs a trailing comma, for example
    ''' "name,type," to skip both columns.
    ''' </summary>
    Private Sub CreateTableGIS1(ByVal argDS As DataSet, ByVal argTable As String, Optional ByVal argFldFilter As String = "")
        Dim da As New Odbc.OdbcDataAdapter
        Dim cmd As Odbc.OdbcCommand
        ' This connection comes from GsGO_CS(True, "60") rather than g_CS, and the table name
        ' below is not qualified with a database. The table is created in the connection's default
        ' database.
        Dim conn As New Odbc.OdbcConnection(modJaldeLix.GsGO_CS(True, "60"))
        Dim TableName As String
        ' Doubling "]" keeps a name such as "a]b" inside the bracket quoting as [a]]b].
        TableName = argTable.Replace("]", "]]")
        Dim Qry As String
        Dim CalcLen As Integer
        Try


            ' Both SET options run on the same open connection before the CREATE, so they apply to
            ' it.
            conn.Open()
            cmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", conn)
            cmd.ExecuteNonQuery()
            cmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", conn)
            cmd.ExecuteNonQuery()

            Try

                Qry = "CREATE TABLE [" & TableName & "]("
                Qry &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
                For Each fld As DataColumn In argDS.Tables(0).Columns
                    If Not argFldFilter.ToLower.Contains(fld.Caption.ToLower & ",") Then

                        ' g_SQLiteFilterFields uses the same caption-plus-comma matching as
                        ' argFldFilter.
                        If Not g_SQLiteFilterFields.ToLower.Contains(fld.Caption.ToLower & ",") Then
                            Select Case fld.Caption.ToLower
                                ' These captions are skipped so they are not declared twice,
                                ' because the fixed coordinate and geometry columns are appended
                                ' after the loop.
                                Case "geo", "geometry", "geometrytype", "geolist", "gsid", "geom", "xlong", "ylat", _
                                    "geolist1", "xlong1", "ylat1", "wkt_geometry", "ogc_fid", "geojson"
                                    'Do nothing - these fields are always created or skipped

                                Case "created"
                                    ' "created" always becomes datetime, whatever its DataType.
                                    Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [datetime] NULL,"


                                Case Else
                                    Select Case fld.DataType.Name.ToLower
                                        Case "string"
                                            ' String lengths are clamped to 250. An unset
                                            ' MaxLength of -1 gives 250, 4000 gives 250, and 30
                                            ' stays 30.
                                            If fld.MaxLength < 0 Then
                                                CalcLen = 250
                                            ElseIf fld.MaxLength > 250 Then
                                                CalcLen = 250
                                            Else
                                                CalcLen = fld.MaxLength
                                            End If


                                            Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [nvarchar](" & CalcLen & ") NULL,"
                                        Case "integer", "int32", "int16"
                                            Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [int] NULL,"
                                        Case "int64"
                                            Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [bigint] NULL,"
                                        Case "double", "single", "decimal"
                                            Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [float] NULL,"
                                        Case "datetime", "date"
                                            Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [datetime] NULL,"
                                        Case Else
                                            ' A type not mapped above, such as Boolean, produces
                                            ' no column and only a debug line.
                                            Debug.WriteLine(fld.DataType.Name)

                                    End Select
                            End Select
                        End If
                    End If
                Next

                ' These trailing columns are added for every table, which is why their captions
                ' were skipped in the loop.
                Qry &= "[XLong] [float] NULL,"
                Qry &= "[YLat] [float] NULL,"
                Qry &= "[GeometryType] [nvarchar](50) NULL,"
                Qry &= "[geo] [geometry] NULL,"
                Qry &= "[geolist] [nvarchar](max) NULL,"
                '2020/04/24 Mobile changes
                Qry &= "[GEOJSON] [nvarchar](max) NULL,"


                ' Every column clause ends in a comma, so the constraint can follow directly. The
                ' constraint name reuses the escaped table name.
                Qry &= "CONSTRAINT [PK_" & TableName & "] PRIMARY KEY CLUSTERED"
                Qry &= "("
                Qry &= "[GsID] ASC"
                Qry &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
                Qry &= ")"

                cmd = New Odbc.OdbcCommand(Qry, conn)
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                ' Failures are logged through AddGsGOErr and not shown to the user.
                AddGsGOErr("frmDesktop", "CreateTableGIS1", ex.Message)
            End Try

        Catch ex As Exception
            AddGsGOErr("frmDesktop", "CreateTableGIS1", ex.Message)
        Finally
            ' Close and Dispose run on both the success and the failure path.
            conn.Close()
            conn.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Unlike CreateTableGIS1, this version skips fewer captions, maps fewer types, adds [geom]
    ''' instead of [geo], and reports errors only to debug output.
    ''' </summary>
    Private Sub CreateTableWF(ByVal argDS As DataSet, ByVal argTable As String)
        Dim da As New Odbc.OdbcDataAdapter
        Dim cmd As Odbc.OdbcCommand
        Dim conn As New Odbc.OdbcConnection(g_CS)
        Dim TableName As String
        TableName = argTable.Replace("]", "]]")
        Dim Qry As String
        Dim CalcLen As Integer
        Try


            conn.Open()
            cmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", conn)
            cmd.ExecuteNonQuery()
            cmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", conn)
            cmd.ExecuteNonQuery()

            Try

                ' The table is qualified with g_DB and the dbo schema.
                Qry = "CREATE TABLE [" & g_DB & "].[dbo].[" & TableName & "]("
                Qry &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
                For Each fld As DataColumn In argDS.Tables(0).Columns
                    Select Case fld.Caption.ToLower
                        Case "geo", "geometry", "geometrytype", "geolist", "gsid", "geom"
                            'Do nothing - these fields are always created
                        Case Else
                            Select Case fld.DataType.Name.ToLower
                                Case "string"
                                    If fld.MaxLength < 0 Then
                                        CalcLen = 250
                                    ElseIf fld.MaxLength > 250 Then
                                        CalcLen = 250
                                    Else
                                        CalcLen = fld.MaxLength
                                    End If


                                    Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [nvarchar](" & CalcLen & ") NULL,"
                                Case "integer", "int32"
                                    Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [int] NULL,"
                                Case "double"
                                    Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [float] NULL,"
                                Case "datetime", "date"
                                    Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [datetime] NULL,"
                            End Select
                    End Select

                Next
                Qry &= "[geom] [geometry] NULL,"
                Qry &= "[geolist] [nvarchar](max) NULL,"
                Qry &= "CONSTRAINT [PK_" & TableName & "] PRIMARY KEY CLUSTERED"
                Qry &= "("
                Qry &= "[GsID] ASC"
                Qry &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
                Qry &= ")"

                cmd = New Odbc.OdbcCommand(Qry, conn)
                cmd.ExecuteNonQuery()
                ' The connection is closed here on the success path, and by the Finally block
                ' after an exception.
                conn.Close()
                conn.Dispose()
                conn = Nothing
                Return
            Catch ex As Exception
                Debug.WriteLine(ex.Message)

            End Try

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        Finally
            If conn IsNot Nothing Then
                conn.Close()
                conn.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Used by the .gse.xml menu handler. Only "gsid" is skipped, so columns named geo or geometry
    ''' are created as ordinary columns when their type maps.
    ''' </summary>
    Private Sub CreateTable(ByVal argDS As DataSet, ByVal argTable As String)
        Dim da As New Odbc.OdbcDataAdapter
        Dim cmd As Odbc.OdbcCommand
        Dim conn As New Odbc.OdbcConnection(g_CS)
        Dim TableName As String
        TableName = argTable.Replace("]", "]]")
        Dim Qry As String
        Dim CalcLen As Integer
        Try


            conn.Open()
            cmd = New Odbc.OdbcCommand("SET ANSI_NULLS ON", conn)
            cmd.ExecuteNonQuery()
            cmd = New Odbc.OdbcCommand("SET QUOTED_IDENTIFIER ON", conn)
            cmd.ExecuteNonQuery()

            Try

                Qry = "CREATE TABLE [" & g_DB & "].[dbo].[" & TableName & "]("
                Qry &= "[GsID] [int] IDENTITY(1,1) NOT NULL,"
                For Each fld As DataColumn In argDS.Tables(0).Columns
                    Select Case fld.Caption.ToLower
                        Case "gsid"
                            Continue For
                    End Select
                    ' Types other than string, integer, int32, double, datetime and date, such as
                    ' Int64 or Decimal, produce no column and raise no error.
                    Select Case fld.DataType.Name.ToLower
                        Case "string"
                            If fld.MaxLength < 0 Then
                                CalcLen = 250
                            ElseIf fld.MaxLength > 250 Then
                                CalcLen = 250
                            Else
                                CalcLen = fld.MaxLength
                            End If


                            Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [nvarchar](" & CalcLen & ") NULL,"
                        Case "integer", "int32"
                            Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [int] NULL,"
                        Case "double"
                            Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [float] NULL,"
                        Case "datetime", "date"
                            Qry &= "[" & fld.Caption.Replace("]", "]]") & "] [datetime] NULL,"
                    End Select

                    ' Reaching muid_g adds any of lastupdated, created, xlong and ylat not yet in
                    ' the query and then ends the loop. Dataset columns after muid_g are not
                    ' created. The check searches the lowered query text for the bracketed name.
                    If fld.Caption.ToLower = "muid_g" Then
                        'Need to add these incase they are not there 
                        If Not Qry.ToLower.Contains("[lastupdated]") Then
                            Qry &= "[lastupdated] [datetime] NULL,"
                        End If
                        If Not Qry.ToLower.Contains("[created]") Then
                            Qry &= "[created] [datetime] NULL,"
                        End If
                        If Not Qry.ToLower.Contains("[xlong]") Then
                            Qry &= "[xlong] [float] NULL,"
                        End If
                        If Not Qry.ToLower.Contains("[ylat]") Then
                            Qry &= "[ylat] [float] NULL,"
                        End If
                        Exit For
                    End If
                Next

                ' geolist and geom are appended whether or not the muid_g branch ran.
                Qry &= "[geolist] [nvarchar](MAX) NULL,"
                Qry &= "[geom] [geometry] NULL,"


                Qry &= "CONSTRAINT [PK_" & TableName & "] PRIMARY KEY CLUSTERED"
                Qry &= "("
                Qry &= "[GsID] ASC"
                Qry &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
                Qry &= ")"

                cmd = New Odbc.OdbcCommand(Qry, conn)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                ' Unlike the other two builders, errors here are shown to the user in a message
                ' box.
                MessageBox.Show(ex.Message)
            End Try

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            conn.Close()
            conn.Dispose()
        End Try
    End Sub

    Private Sub CheckMUIDGToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckMUIDGToolStripMenuItem.Click
        If Me.ListView1.SelectedItems.Count > 0 Then
            Me.Cursor = Cursors.WaitCursor
            ' SubItems(8) holds the MUID_G state as text. Only "false", in any case, triggers
            ' adding a 50-character string MUID_G column to the selected table.
            If Me.ListView1.SelectedItems(0).SubItems(8).Text.ToLower = "false" Then 'MUID_G
                Dim sql As New clsSQLTools
                sql.AddField(g_CS, g_DB & ".dbo.[" & Me.ListView1.SelectedItems(0).Text & "]", "MUID_G", "string", "50")
            End If
            ' CheckMUIDG runs on the selected table whether or not the column was just added.
            modJaldeLix.CheckMUIDG(Me.ListView1.SelectedItems(0).Text)
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Disposing and setting the field to Nothing leaves m_Export empty once its form has closed.
    ''' </summary>
    Private Sub m_Export_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles m_Export.FormClosed
        Me.m_Export.Dispose()
        Me.m_Export = Nothing
    End Sub

    Private Sub m_Export_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles m_Export.FormClosing

    End Sub

    ''' <summary>
    ''' The tool raises Running with True when work starts and False when it ends; the form's cursor
    ''' follows.
    ''' </summary>
    Private Sub m_Export_Running(ByVal argTrue As Boolean) Handles m_Export.Running
        If argTrue Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' A single txtSQL control is reparented onto whichever tab is selected. Its text comes from
    ''' that tab's Tag, or is empty when the Tag is Nothing.
    ''' </summary>
    Private Sub TabControl4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl4.SelectedIndexChanged
        Dim t As TabPage = Me.TabControl4.SelectedTab
        Me.txtSQL.Parent = t
        If t.Tag IsNot Nothing Then
            Me.txtSQL.Text = CStr(t.Tag)
        Else
            Me.txtSQL.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Same cursor handling as m_Export_Running, for the road tool.
    ''' </summary>
    Private Sub m_RoadTool_ProcessRunning(ByVal argTrue As Boolean) Handles m_RoadTool.ProcessRunning
        If argTrue Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' Same cursor handling, for the add tool.
    ''' </summary>
    Private Sub m_AddTool_ProcessRunning(ByVal argTrue As Boolean) Handles m_AddTool.ProcessRunning
        If argTrue Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Expects tab-separated rows with a header line, as copied from a grid.
    ''' </summary>
    Private Sub butPasteIDs_Click(sender As Object, e As EventArgs) Handles butPasteIDs.Click
        Dim clipText As String = Clipboard.GetText
        Debug.WriteLine(clipText)
        ' CRLF is folded to CR before splitting on CR, so Windows and CR-only line breaks both
        ' give one entry per row.
        Dim lines() As String = clipText.Replace(vbCrLf, vbCr).Split(Chr(13))
        Dim cells() As String
        Dim linenum As Integer = 0
        Dim fldNum As Integer = 0
        For Each line As String In lines
            cells = line.Split(Chr(9))
            ' The first line is the header, and fldNum becomes the index of the last cell equal to
            ' "muid_g" in any case. It stays 0 when there is no match, so the first column is
            ' used.
            If linenum = 0 Then
                For i As Integer = 0 To cells.Length - 1
                    If cells(i).ToLower = "muid_g" Then
                        fldNum = i
                    End If
                Next
            Else
                ' Rows with too few cells are skipped. With header "Name\tMUID_G" and row "A\tX1",
                ' the value "X1" is added.
                If cells.Length > fldNum Then
                    ListBox1.Items.Add(cells(fldNum))
                End If
            End If
            linenum += 1
        Next
    End Sub
End Class
