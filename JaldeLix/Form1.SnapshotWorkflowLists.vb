' Keeps two list views in step with their data sources. FillListViewSS first downloads new CSV or
' GeoJSON snapshots from blob storage, skipping any whose etag is already in a local log, and
' converts each to a DataSet saved as an XML sidecar. It then lists the sidecars in ListView6 for
' the type chosen in cboSSType. FillListViewWF cleans and queries each workflow table over ODBC
' and lists it in ListView2 with geometry type, row count, bounds and SRID, then adds read-only
' gcvw entries. ShowFormMessage asks for a modal confirmation, and HasGCVWChecked reports whether
' any checked list item is a gcvw entry.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.Xml
Imports Microsoft.Win32
Imports DotSpatial.Projections
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports ZalraDor
Imports System.Data.SQLite

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListView6 As ListView
    Friend WithEvents cboSSType As ToolStripComboBox
    Friend WithEvents txtWFCount As TextBox

    ''' <summary>
    ''' Works in two phases: download and convert first, then list. The listing reads only the
    ''' sidecar files on disk, so it also shows snapshots converted in earlier runs. When g_Blob is
    ''' Nothing, the list is just left empty.
    ''' </summary>
    Private Sub FillListViewSS()
        ListView6.Items.Clear()
        If g_Blob Is Nothing Then
        Else
            Dim snapList As List(Of String) = GetSnapshotList()
            Dim q As New clsQGISXML()
            Dim etags As String = ""
            Try
                ' If the log is missing or cannot be read, etags stays empty and every snapshot is
                ' treated as new.
                If File.Exists(CheckforSlash(g_SnapshotFolder) & "etags.log") Then etags = File.ReadAllText(CheckforSlash(g_SnapshotFolder) & "etags.log")
            Catch ex As Exception

            End Try
            For Each snapName As String In snapList
                ' Keeps only the last path segment. For example, "snapshots/a/roads.csv" becomes
                ' "roads.csv", and that short name is what is passed to BlobEtag and DownloadTo.
                Dim parts() As String = snapName.Split("/"c)
                snapName = parts(parts.Length - 1)
                Dim etag As String = g_Blob.BlobEtag("snapshots", snapName)
                Dim dsSnap As System.Data.DataSet
                Dim localFile As String
                ' Contains is a substring test on the comma-joined log text. An etag is added only
                ' when the extension matches the selected type. So a .json snapshot skipped in
                ' "csv" mode is still downloaded later in "geojson" mode.
                If Not etags.Contains(etag) Then
                    Select Case cboSSType.Text.ToLower
                        Case "csv"
                            If snapName.ToLower.EndsWith(".csv") Then
                                etags = etags & "," & etag
                                g_Blob.DownloadTo("snapshots", snapName, g_SnapshotFolder)
                                localFile = g_SnapshotFolder & "\" & snapName
                                dsSnap = q.ProcessCSV(localFile)
                            End If
                        Case "geojson"
                            If snapName.ToLower.EndsWith(".json") Then
                                etags = etags & "," & etag
                                g_Blob.DownloadTo("snapshots", snapName, g_SnapshotFolder)
                                localFile = g_SnapshotFolder & "\" & snapName
                                dsSnap = q.ProcessJSON(localFile)
                            End If
                    End Select
                    ' The sidecar name is the full local path plus ".gse.xml", e.g. roads.csv
                    ' becomes roads.csv.gse.xml, which is the suffix the listing phase matches.
                    ' WriteSchema keeps column types so that ReadSchema can restore them.
                    If Not dsSnap Is Nothing Then dsSnap.WriteXml(localFile & ".gse.xml", XmlWriteMode.WriteSchema)
                End If
            Next
            Try
                ' The whole log string is rewritten each time. Starting from an empty log with one
                ' new etag x, the file holds ",x".
                File.WriteAllText(CheckforSlash(g_SnapshotFolder) & "etags.log", etags)
            Catch ex As Exception

            End Try
            If Directory.Exists(g_SnapshotFolder) Then
                Dim files() As String = Directory.GetFiles(g_SnapshotFolder)
                For Each x As String In files
                    ' The mode is read again for each file. "csv" lists only .csv.gse.xml files,
                    ' "geojson" lists only .json.gse.xml files, and "kml" lists raw .kml files
                    ' with no conversion.
                    Select Case cboSSType.Text.ToLower
                        Case "csv"
                            If x.ToLower.EndsWith(".csv.gse.xml") Then
                                Dim ds As New System.Data.DataSet()
                                ' Tables(0) is read as the feature rows and Tables(1) row 0 as the
                                ' metadata holding geometrytype and bounds. The geometrytype read
                                ' is outside any Try, so a sidecar without that table or column
                                ' raises out of this method.
                                ds.ReadXml(x, XmlReadMode.ReadSchema)
                                Dim fName As String
                                Dim fExt As String
                                GetFileName(x, fName, fExt)
                                Dim nameParts() As String = fName.Split("."c)
                                ' Keeps the text before the first dot, so a name like
                                ' roads.csv.gse becomes roads. A name with extra dots is cut at
                                ' the first one.
                                fName = nameParts(0)
                                Dim fields As String = "Field,Type,Length" & vbCrLf
                                For Each col As DataColumn In ds.Tables(0).Columns
                                    fields = fields & col.Caption & "," & col.DataType.ToString & "," & col.MaxLength.ToString & vbCrLf
                                Next
                                Try

                                Catch ex As Exception

                                End Try
                                fields = ""
                                Dim lstV As ListViewItem
                                lstV = ListView6.Items.Add(fName)
                                ' Text shows the short name, while Name keeps the full sidecar
                                ' path for this item.
                                lstV.Name = x
                                lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("geometrytype"))
                                lstV.SubItems.Add(ds.Tables(0).Rows.Count.ToString)
                                ' If any bound fails to read, the subitems already added stay in
                                ' place and four "0" values follow them. For example, minx present
                                ' but maxx missing gives minx,0,0,0,0.
                                Try
                                    lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("minx"))
                                    lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("maxx"))
                                    lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("miny"))
                                    lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("maxy"))
                                Catch ex As Exception
                                    lstV.SubItems.Add("0")
                                    lstV.SubItems.Add("0")
                                    lstV.SubItems.Add("0")
                                    lstV.SubItems.Add("0")
                                End Try
                                ' Subitem order is geometry type, row count, minx, maxx, miny,
                                ' maxy, gsid flag, muid_g flag, then the fixed text "4269" for
                                ' every snapshot.
                                Dim gsid_exists As Boolean = DataTableColumnExists(ds.Tables(0), "gsid")
                                Dim muid_G_exists As Boolean = DataTableColumnExists(ds.Tables(0), "muid_g")
                                lstV.SubItems.Add(DataTableColumnExists(ds.Tables(0), "gsid").ToString)
                                lstV.SubItems.Add(DataTableColumnExists(ds.Tables(0), "muid_g").ToString)
                                lstV.SubItems.Add("4269")
                                If gsid_exists And muid_G_exists Then
                                    lstV.ImageIndex = 4
                                Else
                                    lstV.ImageIndex = 4
                                End If
                            End If
                        ' Builds the same column layout as the CSV case, but from .json.gse.xml
                        ' sidecars.
                        Case "geojson"
                            If x.ToLower.EndsWith(".json.gse.xml") Then
                                Dim ds As New System.Data.DataSet()
                                ds.ReadXml(x, XmlReadMode.ReadSchema)
                                Dim fName As String
                                Dim fExt As String
                                GetFileName(x, fName, fExt)
                                Dim nameParts() As String = fName.Split("."c)
                                fName = nameParts(0)
                                Dim fields As String = "Field,Type,Length" & vbCrLf
                                For Each col As DataColumn In ds.Tables(0).Columns
                                    fields = fields & col.Caption & "," & col.DataType.ToString & "," & col.MaxLength.ToString & vbCrLf
                                Next
                                Try

                                Catch ex As Exception

                                End Try
                                fields = ""
                                Dim lstV As ListViewItem
                                lstV = ListView6.Items.Add(fName)
                                lstV.Name = x
                                lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("geometrytype"))
                                lstV.SubItems.Add(ds.Tables(0).Rows.Count.ToString)
                                Try
                                    lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("minx"))
                                    lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("maxx"))
                                    lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("miny"))
                                    lstV.SubItems.Add(ds.Tables(1).Rows(0).Item("maxy"))
                                Catch ex As Exception
                                    lstV.SubItems.Add("0")
                                    lstV.SubItems.Add("0")
                                    lstV.SubItems.Add("0")
                                    lstV.SubItems.Add("0")
                                End Try
                                Dim gsid_exists As Boolean = DataTableColumnExists(ds.Tables(0), "gsid")
                                Dim muid_G_exists As Boolean = DataTableColumnExists(ds.Tables(0), "muid_g")
                                lstV.SubItems.Add(DataTableColumnExists(ds.Tables(0), "gsid").ToString)
                                lstV.SubItems.Add(DataTableColumnExists(ds.Tables(0), "muid_g").ToString)
                                lstV.SubItems.Add("4269")
                                If gsid_exists And muid_G_exists Then
                                    lstV.ImageIndex = 4
                                Else
                                    lstV.ImageIndex = 4
                                End If
                            End If
                        Case "kml"
                            ' KML entries get only a name and a path, with no subitems, so their
                            ' other columns stay blank.
                            If x.ToLower.EndsWith(".kml") Then
                                Dim fName As String
                                Dim fExt As String
                                GetFileName(x, fName, fExt)
                                Dim nameParts() As String = fName.Split("."c)
                                Dim lstV As ListViewItem
                                lstV = ListView6.Items.Add(fName)
                                lstV.Name = x
                            End If
                    End Select
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' For each table whose name does not end in "_settings", rows with a null geo are deleted
    ''' before the table is read. The geo.STSrid and STGeometryType() columns are added to every
    ''' selected row.
    ''' </summary>
    Private Sub FillListViewWF()
        Me.Cursor = Cursors.WaitCursor
        ListView2.Items.Clear()
        Dim lyrList As List(Of String) = GetTablesListWF(False)
        Dim cnt As Double = 0.0
        For Each item In lyrList
            If item.ToLower.EndsWith("_settings") = False Then

                Dim c As New clsWorkFlows()
                Dim ds As System.Data.DataSet = Nothing
                Dim sql As String = ""

                sql = "delete " & item & " where geo is null"
                c.UpdateODBCTable2(GsGO_CS(False, "60"), item, sql)
                ds = GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.STSrid as SRID, geo.STGeometryType() as geom_type from " & item, item)
                ' A Nothing result is taken as a failed read. All geometries are then rewritten
                ' with MakeValid and the query is retried once.
                If ds Is Nothing Then
                    sql = "update " & item & " set geo = geo.MakeValid()"
                    c.UpdateODBCTable2(GsGO_CS(False, "60"), item, sql)

                    ds = GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.STSrid as SRID, geo.STGeometryType() as geom_type from " & item, item)
                End If
                If ds Is Nothing Then
                    ' A second failure shows a message for this table only; the loop goes on with
                    ' the next table.
                    MsgBox("Error in " & item & " Cannot Continue.")
                Else
                    Dim gsid_exists As Boolean = DataTableColumnExists(ds.Tables(0), "gsid")
                    Dim muid_G_exists As Boolean = DataTableColumnExists(ds.Tables(0), "muid_g")
                    Dim sridx As String = "0"
                    ' The Boolean result is stored as a String, so the column shows "True" or
                    ' "False".
                    Dim rmuid_exists As String = DataTableColumnExists(ds.Tables(0), "r_muid_g")
                    ' An empty table still gets a full row: "Unknown", a count of 0, four zero
                    ' bounds, the two column flags, SRID "0", the r_muid_g flag, and image 3.
                    If ds.Tables(0).Rows.Count = 0 Then
                        Dim lstV As ListViewItem
                        ' Removes every case-sensitive "lyr" from the name, e.g. "lyrRoads" is
                        ' shown as "WF_Roads".
                        lstV = ListView2.Items.Add("WF_" & item.Replace("lyr", ""))
                        lstV.Name = item
                        lstV.SubItems.Add("Unknown")
                        lstV.SubItems.Add("0")
                        lstV.SubItems.Add("0")
                        lstV.SubItems.Add("0")
                        lstV.SubItems.Add("0")
                        lstV.SubItems.Add("0")
                        lstV.SubItems.Add(gsid_exists.ToString)
                        lstV.SubItems.Add(muid_G_exists.ToString)
                        lstV.SubItems.Add("0")
                        lstV.SubItems.Add(rmuid_exists.ToString)
                        lstV.ImageIndex = 3

                    Else
                        Dim lstV As ListViewItem
                        lstV = ListView2.Items.Add("WF_" & item.Replace("lyr", ""))
                        lstV.Name = item
                        ' Geometry type and SRID come from the first row only and are shown for
                        ' the whole table.
                        If Not IsDBNull(ds.Tables(0).Rows(0).Item("geom_type")) Then
                            lstV.SubItems.Add(ds.Tables(0).Rows(0).Item("geom_type"))
                        Else
                            lstV.SubItems.Add("UNK")
                        End If
                        lstV.SubItems.Add(ds.Tables(0).Rows.Count)
                        Try
                            ' cnt adds up rows over all non-empty tables and is shown in
                            ' txtWFCount after the loop.
                            cnt += ds.Tables(0).Rows.Count
                        Catch ex As Exception

                        End Try
                        If Not IsDBNull(ds.Tables(0).Rows(0).Item("srid")) Then
                            sridx = ds.Tables(0).Rows(0).Item("srid")
                        Else
                            sridx = "0"
                        End If

                        ' ds is replaced by a one-row query. Points 1 and 3 of the envelope
                        ' aggregated over all geo values are read as the min and max corners. If
                        ' the query returns Nothing, the Try below appends four zeros instead.
                        ds = GetODBCDataSet(GsGO_CS(False, "60"), "SELECT   geometry::EnvelopeAggregate(geo).STPointN(1).STX AS MinX,   geometry::EnvelopeAggregate(geo).STPointN(1).STY AS MinY,  geometry::EnvelopeAggregate(geo).STPointN(3).STX AS MaxX,  geometry::EnvelopeAggregate(geo).STPointN(3).STY AS MaxY FROM " & item, item)
                        Try

                            lstV.SubItems.Add(ds.Tables(0).Rows(0).Item("minx"))
                            lstV.SubItems.Add(ds.Tables(0).Rows(0).Item("maxx"))
                            lstV.SubItems.Add(ds.Tables(0).Rows(0).Item("miny"))
                            lstV.SubItems.Add(ds.Tables(0).Rows(0).Item("maxy"))
                        Catch ex As Exception
                            lstV.SubItems.Add("0")
                            lstV.SubItems.Add("0")
                            lstV.SubItems.Add("0")
                            lstV.SubItems.Add("0")
                        End Try

                        lstV.SubItems.Add(gsid_exists.ToString)
                        lstV.SubItems.Add(muid_G_exists.ToString)
                        lstV.SubItems.Add(sridx)
                        lstV.SubItems.Add(rmuid_exists.ToString)


                        ' Image 4 marks a table that has both gsid and muid_g; any other table
                        ' gets image 3.
                        If gsid_exists And muid_G_exists Then
                            lstV.ImageIndex = 4
                        Else
                            lstV.ImageIndex = 3
                        End If
                    End If
                End If

                c = Nothing
            End If

        Next
        txtWFCount.Text = cnt.ToString
        'get list of GCVWs in read only
        lyrList = GetTablesListWF(True)
        ' These entries are matched by a case-sensitive "gcvw" prefix and get image 9 and no
        ' subitems. They are not counted in txtWFCount.
        For Each item In lyrList
            If item.StartsWith("gcvw") Then
                Dim lstV As ListViewItem
                lstV = ListView2.Items.Add(item)
                lstV.Name = item
                lstV.ImageIndex = 9
            End If
        Next

        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Returns True unless the dialog sets Cancel, so closing the dialog any other way counts as a
    ''' confirmation.
    ''' </summary>
    Friend Function ShowFormMessage(ByVal argMSG As String) As Boolean
        Dim f As New frmMessage
        f.label1.Text = argMSG
        f.ShowDialog()
        If f.Cancel = True Then
            Return False
        Else
            Return True

        End If
    End Function
    ''' <summary>
    ''' The prefix test is case-insensitive, so it matches the gcvw items that FillListViewWF adds
    ''' by their table name.
    ''' </summary>
    Private Function HasGCVWChecked(ByVal argLSV As ListView) As Boolean
        For Each lstV As ListViewItem In argLSV.CheckedItems
            If lstV.Text.ToLower.StartsWith("gcvw") Then
                Return True
            End If
        Next
        Return False
    End Function
End Class
