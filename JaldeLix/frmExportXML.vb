Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
''' <summary>
''' Form that lists the spatial tables of g_DB which have both gsid and muid_g columns, then writes
''' each checked table as an XML DataSet file, schema included, into the folder shown in txtFolder.
''' </summary>
Public Class frmExportXML

    ''' <summary>
    ''' Raised with True just before the export loop starts and with False once every checked layer
    ''' has been written, so a listener can tell when an export is in progress.
    ''' </summary>
    Friend Event Running(ByVal argTrue As Boolean)

    ''' <summary>
    ''' The tree is filled under a wait cursor before the dialog opens. Unless the user cancels, the
    ''' chosen folder is saved as the default that the constructor reads back next time. A failure
    ''' to save the setting is ignored, and the folder still applies for this session.
    ''' </summary>
    Private Sub butBrowse_Click(sender As System.Object, e As System.EventArgs) Handles butBrowse.Click
        Dim frmT As New frmPickFolder
        Cursor = Cursors.WaitCursor

        frmT.FillTreeView()

        Cursor = Cursors.Default
        frmT.ShowDialog()
        If frmT.Cancel = False Then
            Me.txtFolder.Text = frmT.txtFolder.Text
            Try
                SaveSetting("GalveRio", "JaldeLixExportTool", "DefaultFolder", Me.txtFolder.Text)
            Catch ex As Exception

            End Try

        End If

        frmT.Dispose()
        frmT = Nothing

    End Sub

    ''' <summary>
    ''' With UseShellExecute on, starting a folder path opens that folder in the system file
    ''' browser.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim p As New Process()
        p = New Process()
        p.StartInfo.UseShellExecute = True
        p.StartInfo.FileName = Me.txtFolder.Text
        p.Start()
    End Sub

   
    ''' <summary>
    ''' Builds the target DataSet from the field list for the table, then reads every row (filtered
    ''' by txtFilter) with its geometry and envelope as WKT text. It copies shared columns and fills
    ''' geometry fields according to the layer type in SubItems(1). Finally it adds one settings row
    ''' and writes the file.
    ''' </summary>
    Private Sub ExportLayer(ByVal argItem As System.Windows.Forms.ListViewItem)

        Dim lfields As List(Of String)
        lfields = CreateFieldsList(argItem.Text)

        Dim sds As DataSet
        sds = BuildGseXMLDataset2(lfields)


        Dim sdt As DataTable
        Dim sdr As DataRow
        sdt = sds.Tables("gslayer")

        Dim ds As DataSet
        Dim fld As DataColumn

        Dim strSQL As String
        strSQL = "select *, geom.ToString() as geo2, geom.STEnvelope().ToString() as genv from " & g_DB & ".dbo.[" & argItem.Text & "]"

        ' The same filter text is used by FillListView, so the extents shown in the list and the
        ' rows exported come from the same row set.
        If txtFilter.Text <> "" Then
            strSQL = strSQL & " where " & txtFilter.Text
        End If

        ds = GetODBCDataSet(g_CS, strSQL, argItem.Text)

        Dim geotype As String
        Dim geo2 As String
        Dim genv As String
        Dim BA As clsToByteArray
        Dim midpoint As modJaldeLix.PNT2D

        Dim pnts() As modJaldeLix.PNT2D

        ' geotype keeps the value of the last case that ran, and it is what the settings row
        ' records; with no exported rows it stays "point".
        geotype = "point"
        BA = New clsToByteArray

        For Each r As DataRow In ds.Tables(0).Rows
            ' Rows whose WKT or envelope is NULL are skipped, so a file can hold fewer rows than
            ' the count shown in the list.
            If IsDBNull(r("geo2")) OrElse IsDBNull(r("genv")) Then Continue For
            sdr = sdt.Rows.Add
            sdr("muid_g") = r("muid_g")
            ' Only columns that exist in both the source and target tables and pass
            ' IsMapLayerColumn are copied; other target columns keep their defaults.
            For Each fld In sdt.Columns
                If DataTableColumnExists(ds.Tables(0), fld.Caption) Then
                    If IsMapLayerColumn(fld.Caption) Then
                        sdr(fld.Caption) = r(fld.Caption)
                    End If
                End If
            Next
            sdr("flagreview") = 0
            geo2 = r("geo2")
            genv = r("genv")

            ' SubItems(1) holds the geometry type that FillListView read from the table's first
            ' row, lowercased here (for example "LineString" becomes "linestring"), so every row
            ' is handled as that type.
            Select Case argItem.SubItems(1).Text.ToLower

                ' A point's bounding box collapses to the point itself: minx = maxx = X and miny =
                ' maxy = Y.
                Case Is = "point"
                    geotype = "point"
                    sdr("geometrytype") = "point"
                    midpoint = GeoListtoPNT2d(geo2)
                    sdr("x1") = midpoint.X
                    sdr("y1") = midpoint.Y
                    sdr("minx") = midpoint.X
                    sdr("miny") = midpoint.Y
                    sdr("maxx") = midpoint.X
                    sdr("maxy") = midpoint.Y
                Case Is = "linestring"
                    geotype = "polyline"
                    sdr("geometrytype") = "polyline"
                    If geo2.ToLower.StartsWith("multilinestring") Then
                        pnts = GeoListtoPolygon(geo2)
                    Else
                        pnts = GeoListtoPolyline(geo2)
                    End If

                    Dim bbox As modJaldeLix.PNT2D()

                    sdr("geocnt") = pnts.Length
                    sdr("geometry") = BA.PointstoXML2(pnts, geotype)
                    midpoint = GetMidPointofPolyline2(pnts)
                    sdr("x1") = midpoint.X
                    sdr("y1") = midpoint.Y
                    ' STEnvelope returns a rectangle starting at the min corner, so points 0 and 2
                    ' are opposite corners. For example, POLYGON ((1 2, 5 2, 5 8, 1 8, 1 2)) gives
                    ' minx 1, miny 2, maxx 5, maxy 8.
                    bbox = GeoListtoPolygon(genv)

                    sdr("minx") = bbox(0).X
                    sdr("miny") = bbox(0).Y
                    sdr("maxx") = bbox(2).X
                    sdr("maxy") = bbox(2).Y

                Case Is = "polygon"



            End Select

        Next


        Dim sdt2 As DataTable
        Dim sdr2 As DataRow
        sdt2 = sds.Tables("settings")
        sdr2 = sdt2.Rows.Add
        sdr2("projection") = "Geographic"
        sdr2("minimumzoom") = NumericUpDown1.Value
        sdr2("maximumzoom") = NumericUpDown2.Value
        sdr2("sdate") = Date.Now
        sdr2("geometrytype") = geotype
        ' FillListView adds subitems in the order type, count, minx, maxx, miny, maxy, so index 3
        ' is minx, 4 is maxx, 5 is miny and 6 is maxy.
        sdr2("minx") = argItem.SubItems(3).Text
        sdr2("miny") = argItem.SubItems(5).Text
        sdr2("maxx") = argItem.SubItems(4).Text
        sdr2("maxy") = argItem.SubItems(6).Text

        sdr2("MaxDrawFeatures") = 500
        ' The prompt names the first column of the gslayer table, in upper case.
        sdr2("SearchPrompt") = "Search by " & sds.Tables("gslayer").Columns(0).Caption.ToUpper

        sdr2("Description") = "GeoSearch Layer"
        sdr2("connectionstring") = "'"
        sdr2("table") = ""
        sdr2("xsourcefield") = ""
        sdr2("ysourcefield") = ""
        sdr2("allowodbcedit") = 0
        sdr2("allowxmledit") = 0
        ' Builds the layer extent as a four-corner ring in the order (minx,miny), (minx,maxy),
        ' (maxx,maxy), (maxx,miny). Extents 1, 2, 5, 8 give (1,2), (1,8), (5,8), (5,2).
        Dim pntsff(3) As modJaldeLix.PNT2D
        pntsff(0).X = sdr2("minx")
        pntsff(0).Y = sdr2("miny")
        pntsff(1).X = sdr2("minx")
        pntsff(1).Y = sdr2("maxy")
        pntsff(2).X = sdr2("maxx")
        pntsff(2).Y = sdr2("maxy")
        pntsff(3).X = sdr2("maxx")
        pntsff(3).Y = sdr2("miny")
        sdr2("geometry") = BA.PointstoXML2(pntsff, "polygon")
        sdr2.AcceptChanges()
        Dim outpath As String
        ' Trailing backslashes are trimmed so exactly one separator is used. Table "Roads" in
        ' "C:\Out\" becomes "C:\Out\Roads.shp.gse.xml", and a name already ending in
        ' ".shp.gse.xml" is not extended twice.
        outpath = txtFolder.Text.TrimEnd("\"c) & "\" & argItem.Text
        If outpath.ToLower.EndsWith(".shp.gse.xml") = False Then
            outpath = outpath & ".shp.gse.xml"
        End If

        sds.WriteXml(outpath, Data.XmlWriteMode.WriteSchema)


    End Sub

    ''' <summary>
    ''' For each table in g_DB it queries all rows, filtered if a filter is set, with SRID and
    ''' geometry type. A second aggregate query then gives the extent. Each item ends up with nine
    ''' subitems: type, row count, minx, maxx, miny, maxy, hasgsid, hasmuid_g and SRID.
    ''' </summary>
    Private Sub FillListView()

        Me.Cursor = Cursors.WaitCursor
        ListView1.Items.Clear()
        Dim t As List(Of String) = GetTablesList(g_DB)
        Dim ds As DataSet
        For Each t2 As String In t
            ds = Nothing
            If Me.txtFilter.Text = "" Then
                ds = GetODBCDataSet(g_CS, "select *, geom.STSrid as SRID, geom.STGeometryType() as geom_type from " & g_DB & ".dbo.[" & t2 & "]", t2)
            Else
                ds = GetODBCDataSet(g_CS, "select *, geom.STSrid as SRID, geom.STGeometryType() as geom_type from " & g_DB & ".dbo.[" & t2 & "] where " & txtFilter.Text, t2)
            End If

            ' A table whose query returns Nothing gets no list entry.
            If ds IsNot Nothing Then
                Dim lvi As ListViewItem
                lvi = ListView1.Items.Add(t2)
                Dim hasgsid As Boolean
                Dim hasmuid_g As Boolean
                Dim mysrid As String
                hasgsid = DataTableColumnExists(ds.Tables(0), "gsid")
                hasmuid_g = DataTableColumnExists(ds.Tables(0), "muid_g")
                mysrid = "0"
                ' An empty result still adds nine placeholder subitems, which keeps the indices
                ' that ExportLayer reads valid.
                If ds.Tables(0).Rows.Count = 0 Then
                    lvi.SubItems.Add("Unknown")
                    lvi.SubItems.Add("0")
                    lvi.SubItems.Add("0")
                    lvi.SubItems.Add("0")
                    lvi.SubItems.Add("0")
                    lvi.SubItems.Add("0")
                    lvi.SubItems.Add(hasgsid.ToString)
                    lvi.SubItems.Add(hasmuid_g.ToString)
                    lvi.SubItems.Add("0")
                Else
                    ' The type and SRID come from the first row only.
                    If IsDBNull(ds.Tables(0).Rows(0)("geom_type")) = False Then
                        lvi.SubItems.Add(ds.Tables(0).Rows(0)("geom_type"))
                    Else
                        lvi.SubItems.Add("UNK")
                    End If

                    lvi.SubItems.Add(ds.Tables(0).Rows.Count)
                    If IsDBNull(ds.Tables(0).Rows(0)("srid")) = False Then
                        mysrid = ds.Tables(0).Rows(0)("srid")
                    Else
                        mysrid = "0"
                    End If
                    ' STPointN is 1-based, so points 1 and 3 of the aggregate envelope are its min
                    ' and max corners. ds is reused for this query.
                    If Me.txtFilter.Text = "" Then
                        ds = GetODBCDataSet(g_CS, "SELECT   geometry::EnvelopeAggregate(geom).STPointN(1).STX AS MinX,   geometry::EnvelopeAggregate(geom).STPointN(1).STY AS MinY,  geometry::EnvelopeAggregate(geom).STPointN(3).STX AS MaxX,  geometry::EnvelopeAggregate(geom).STPointN(3).STY AS MaxY FROM " & g_DB & ".dbo.[" & t2 & "]", t2)
                    Else
                        ds = GetODBCDataSet(g_CS, "SELECT   geometry::EnvelopeAggregate(geom).STPointN(1).STX AS MinX,   geometry::EnvelopeAggregate(geom).STPointN(1).STY AS MinY,  geometry::EnvelopeAggregate(geom).STPointN(3).STX AS MaxX,  geometry::EnvelopeAggregate(geom).STPointN(3).STY AS MaxY FROM " & g_DB & ".dbo.[" & t2 & "] where " & txtFilter.Text, t2)
                    End If
                    Try
                        lvi.SubItems.Add(ds.Tables(0).Rows(0)("minx"))
                        lvi.SubItems.Add(ds.Tables(0).Rows(0)("maxx"))
                        lvi.SubItems.Add(ds.Tables(0).Rows(0)("miny"))
                        lvi.SubItems.Add(ds.Tables(0).Rows(0)("maxy"))
                    Catch ex As Exception
                        lvi.SubItems.Add("0")
                        lvi.SubItems.Add("0")
                        lvi.SubItems.Add("0")
                        lvi.SubItems.Add("0")
                    End Try

                    lvi.SubItems.Add(hasgsid.ToString)
                    lvi.SubItems.Add(hasmuid_g.ToString)
                    lvi.SubItems.Add(mysrid)
                End If
                ' Items are built first and then removed if either key column is missing, so only
                ' tables with both gsid and muid_g stay listed.
                If hasgsid And hasmuid_g Then
                    lvi.ImageIndex = 4
                Else
                    ListView1.Items.Remove(lvi)
                End If
            End If

        Next
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub GetLayers_Click(sender As System.Object, e As System.EventArgs) Handles GetLayers.Click
        FillListView()
    End Sub

    Private Sub butExport2_Click(sender As System.Object, e As System.EventArgs) Handles butExport2.Click
        Cursor = Cursors.WaitCursor

        RaiseEvent Running(True)
        pbar1.Visible = True
        pbar1.Value = 0
        Dim cnt As Integer
        cnt = 0
        For Each itm In ListView1.CheckedItems
            cnt += 1
            ' Progress is set before each layer is exported, so it reaches 100 while the last
            ' layer is still being written. With 3 items the values are 33, 67 and 100, because
            ' the Double result is rounded on assignment.
            pbar1.Value = (cnt / ListView1.CheckedItems.Count) * 100
            ' Lets the form repaint the progress bar between the synchronous exports.
            Application.DoEvents()
            ExportLayer(itm)
        Next
        RaiseEvent Running(False)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Creates each level of the default export folder under My Documents in turn, then uses the
    ''' saved default folder instead, but only if that directory still exists.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Dim mypath As String
        mypath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        mypath = mypath & "\DalneRex Go"
        modJaldeLix.CreateFolder(mypath)
        mypath = mypath & "\Export"
        modJaldeLix.CreateFolder(mypath)
        mypath = mypath & "\GeoSearchLayer"
        modJaldeLix.CreateFolder(mypath)
        mypath = mypath & "\FromJaldeLix"
        modJaldeLix.CreateFolder(mypath)
        Me.txtFolder.Text = mypath
        Dim mytxt As String
        mytxt = ""
        mytxt = GetSetting("GalveRio", "JaldeLixExportTool", "DefaultFolder", "")
        If mytxt <> "" Then
            If IO.Directory.Exists(mytxt) Then
                Me.txtFolder.Text = mytxt
            End If
        End If



    End Sub

    ''' <summary>
    ''' Points at a fixed folder under My Documents and locks the browse button; this folder is not
    ''' created here.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            Dim mypath As String
            mypath = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            mypath = mypath & "\DalneRex GO\Export\GeoSearchLayer\FromArcMap"
            Me.txtFolder.Text = mypath
            butBrowse.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the GeoSearchLayer subfolder of g_RootWebIDPath and locks the browse button.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            Dim mypath As String
            mypath = g_RootWebIDPath & "\GeoSearchLayer"
            Me.txtFolder.Text = mypath
            butBrowse.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only unlocks browsing; the folder text keeps whatever value the previous choice left.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            butBrowse.Enabled = True
        End If
    End Sub
End Class
