' Publishes checked map layers from the working SQL Server database into public "amlayer" tables
' on a background worker, and converts QGIS XML exports into dataset XML files. The publish button
' snapshots the checked list items into m_publishItems and starts m_publishSyncWorker. DoWork
' walks that snapshot, creating or incrementally updating each destination table keyed by muid_g,
' and RunWorkerCompleted restores the buttons and reports the outcome. For each layer, rows are
' copied only when new or when the source lastupdated is later, geometry text is reformatted by
' layer type, GeoJSON and a representative point are derived, and destination rows whose muid_g
' left the source are deleted. A failure in one layer does not stop the others; failures are
' gathered and raised together at the end.
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.IO
Imports System.Data.Odbc
Imports System.Math
Imports System.ComponentModel
Imports GsGo.Security.Cryptography
Imports DotSpatial.Data
Imports DotSpatial.Topology
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Xml
Imports System.Text
Imports DeedRunner10
Imports Microsoft.SqlServer.Dac
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Blob
Imports Newtonsoft.Json.Linq
Imports System.Device.Location
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Names the output folder for the dataset XML files written by CheckQGISXMLFolder.
    ''' </summary>
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Runs on the worker thread and reads only the cloned items in m_publishItems, where Text is
    ''' the source table name and SubItems(1) is the layer's geometry type. Any exception thrown
    ''' here, including the final combined one, reaches RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub m_publishSyncWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_publishSyncWorker.DoWork
        Dim SQLTools As New clsSQLTools
        Dim tableName As String
        Dim publiclayerTable As String
        Dim dstemp, ds1 As DataSet
        Dim exportmuid As List(Of String) 'to get a list of the muids from query
        Dim tmplist_gsid As List(Of Int32)
        Dim myitem As ListViewItem
        ' Holds every muid_g seen in the source, including rows skipped for empty geometry, so
        ' those rows are not treated as deleted.
        Dim muidlist As List(Of String)
        Dim layerfailed As Boolean
        Dim failedlayers As New List(Of String)

        exportmuid = New List(Of String)
        tmplist_gsid = New List(Of Int32)
        muidlist = New List(Of String)
        For Each myitem In m_publishItems
            tableName = "amlayer" + myitem.Text
            layerfailed = False
            ' Cleared for each layer so muids from one layer never match rows of another.
            exportmuid.Clear()
            tmplist_gsid.Clear()
            muidlist.Clear()
            ' Only the schema is read here, to create the destination table if it is missing; the
            ' rows are fetched again further down.
            dstemp = GetODBCDataSetSchema(g_CS, "select *, geom.ToString() as geolist from " + g_DB + ".dbo.[" + myitem.Text + "]", myitem.Text)
            If Not dstemp Is Nothing Then
                'do some test to see if publicdb table exists, if not then copy table
                Dim tableexists As Boolean = False
                ' The names are compared case-insensitively, so "AmLayerRoads" matches
                ' "amlayerroads".
                For Each w As String In GetTablesListGIS1(False) 'lookup tablename on client
                    If w.ToLower = tableName.ToLower Then
                        tableexists = True
                    End If
                Next
                If tableexists = False Then
                    ' A new table leaves exportmuid empty, so every source row with geometry is
                    ' inserted.
                    CreateTableGIS1(dstemp, tableName, "")
                Else
                    'redo rows
                    ds1 = GetODBCDataSet(GsGO_CS(True, "60"), "select gsid, muid_g from " + tableName + " order by gsid", tableName)
                    For Each R As DataRow In ds1.Tables(0).Rows
                        tmplist_gsid.Add(R.Item(0))

                        If Not IsDBNull(R.Item(1)) Then
                            exportmuid.Add(R.Item(1))
                        Else
                            exportmuid.Add("")
                        End If
                    Next
                End If
                'get all the data with a dataset
                dstemp = GetODBCDataSet(g_CS, "select *, geom.ToString() as geolist from " + g_DB + ".dbo.[" + myitem.Text + "]", myitem.Text)
                'create dataset to stick in updated values
                Try
                    Dim qcliste As String
                    ' For source columns muid_g, geom, lastupdated and geolist, this builds
                    ' "select GsID,
                    ' [muid_g],[lastupdated],[geolist],[xlong],[ylat],[geometrytype],[geojson]
                    ' from amlayerRoads order by gsid".
                    qcliste = "select GsID, "
                    ' Source geometry columns and the columns the sync computes itself are left
                    ' out. The four derived columns are appended afterwards, so the destination
                    ' table must have xlong, ylat, geometrytype and geojson.
                    For Each c As DataColumn In dstemp.Tables(0).Columns
                        Select Case c.Caption.ToLower
                            Case "geometry", "geometrytype"
                            Case "geo", "geom"
                            Case "gsid", "_gslabel", "geolist1", "xlong1", "ylat1", "xlong", "ylat"
                            Case Else
                                qcliste += "[" + c.Caption + "],"
                        End Select
                    Next
                    qcliste += "[xlong],[ylat],[geometrytype],[geojson],"
                    ' Removes the comma left after [geojson].
                    qcliste = qcliste.TrimEnd(",")
                    qcliste += " from " + tableName + " order by gsid"
                    Dim da As New OdbcDataAdapter(qcliste, New OdbcConnection(GsGO_CS(True, "60")))
                    Dim ds As New DataSet

                    da.Fill(ds, "import")

                    ' The builder derives the INSERT, UPDATE and DELETE commands that da.Update
                    ' uses from this select, quoting column names in square brackets.
                    Dim cb As New OdbcCommandBuilder(da)
                    cb.QuotePrefix = "["
                    cb.QuoteSuffix = "]"
                    Dim counter, muidinlist, gsid As Integer
                    Dim dorow, firsttimeimport As Boolean
                    Dim dsrow As DataRow
                    Dim myDataRow As DataRow
                    Dim myval, geolisttype As String
                    Dim mypoint As PNT2D
                    Dim mypointlist As PNT2D()
                    Dim gsidvalue As String
                    Dim geojson, tmppath As String
                    Dim toData As clsToByteArray
                    Dim myval2 As String
                    Dim geomok As Boolean
                    counter = 0
                    dorow = False
                    gsid = -1 'set to -1 to start
                    For Each dsrow In dstemp.Tables(0).Rows
                        muidlist.Add(dsrow("muid_g")) 'get list of muids from dataset
                        gsid = -1
                        firsttimeimport = True
                        'find row in datatable to add
                        muidinlist = exportmuid.IndexOf(dsrow("muid_g"))
                        If muidinlist >= 0 Then
                            firsttimeimport = False
                        Else
                            firsttimeimport = True
                        End If
                        ' Rows with null or empty geometry text are neither inserted nor updated.
                        If Not IsDBNull(dsrow("geolist")) Then
                            If Not dsrow("geolist") = "" Then
                                dorow = False

                                If firsttimeimport = True Then
                                    myDataRow = ds.Tables(0).Rows.Add()
                                    dorow = True
                                    exportmuid.Add(dsrow("muid_g"))
                                Else
                                    myDataRow = ds.Tables(0).Rows(muidinlist)

                                    ' Only a strictly newer source wins; equal timestamps leave
                                    ' the destination row untouched.
                                    If myDataRow("lastupdated") < dsrow("lastupdated") Then
                                        dorow = True
                                    End If
                                End If

                                If dorow = True Then

                                    ' The loop walks the destination columns. Any column not
                                    ' handled by name is copied from the source column of the same
                                    ' name, and gsid is never copied.
                                    For Each cl As DataColumn In ds.Tables(0).Columns

                                        myval = cl.Caption.ToLower
                                        Select Case myval
                                            Case "geom", "gsid"
                                            Case "_gslabel", "xlong", "ylat", "geometrytype", "xlong1", "ylat1", "geolist1" 'skip these columns
                                            Case "geolist"
                                                ' The geometry type comes from the layer's second
                                                ' list column; types other than these three leave
                                                ' geolist unset.
                                                geolisttype = myitem.SubItems(1).Text.ToLower()
                                                Select Case geolisttype
                                                    Case "point"
                                                        'import point geometry
                                                        mypoint = GeoListtoPNT2d(dsrow("geolist"))
                                                        ' Point text is stored unchanged, while lines and
                                                        ' polygons are parsed and rewritten through
                                                        ' GetGeomList.
                                                        myDataRow("geolist") = dsrow("geolist")

                                                    Case "polyline", "linestring"
                                                        mypointlist = GeoListtoPolyline(dsrow("geolist"))
                                                        myDataRow("geolist") = GetGeomList("polyline", mypointlist)

                                                    Case "polygon"
                                                        mypointlist = GeoListtoPolygon(dsrow("geolist"))
                                                        myDataRow("geolist") = GetGeomList("polygon", mypointlist)
                                                End Select

                                            ' Reads the source geolist directly, so the result
                                            ' does not depend on the order of the geolist and
                                            ' geojson columns.
                                            Case "geojson"
                                                geojson = ""
                                                myval2 = ""
                                                geomok = True
                                                toData = New clsToByteArray
                                                geolisttype = myitem.SubItems(1).Text.ToLower()
                                                Select Case geolisttype
                                                    Case "point"
                                                        'import point geometry
                                                        mypoint = GeoListtoPNT2d(dsrow("geolist"))
                                                        geojson = MapSync.GeoLib.Convert.PointToJson(mypoint.X, mypoint.Y)
                                                        myDataRow("geometrytype") = "point"

                                                    Case "polyline", "linestring"
                                                        mypointlist = GeoListtoPolyline(dsrow("geolist"))
                                                        myval2 = toData.PointstoXML2(mypointlist, "polyline")
                                                        ' Lines use their midpoint and polygons their
                                                        ' centroid as the representative point saved in
                                                        ' xlong and ylat.
                                                        mypoint = GetMidPointofPolyline2(mypointlist)
                                                        geojson = MapSync.GeoLib.Convert.PolylineToJson(mypoint.X, mypoint.Y, myval2)
                                                        myDataRow("geometrytype") = "polyline"
                                                    Case "polygon"
                                                        ' Only polygon conversion is guarded. On failure the
                                                        ' row keeps null coordinates and an empty geojson
                                                        ' instead of failing the whole layer.
                                                        Try
                                                            mypointlist = GeoListtoPolygon(dsrow("geolist"))
                                                            myval2 = toData.PointstoXML2(mypointlist, "polygon")
                                                            mypoint = FindCentroid2(mypointlist)
                                                            geojson = MapSync.GeoLib.Convert.PolygonToJson(mypoint.X, mypoint.Y, myval2)
                                                            myDataRow("geometrytype") = "polygon"
                                                        Catch ex As Exception
                                                            'not able to convert polygon
                                                            geomok = False
                                                        End Try

                                                End Select
                                                toData = Nothing

                                                If geomok Then
                                                    myDataRow("xlong") = mypoint.X
                                                    myDataRow("ylat") = mypoint.Y
                                                Else
                                                    myDataRow("xlong") = DBNull.Value
                                                    myDataRow("ylat") = DBNull.Value
                                                End If
                                                myDataRow("geojson") = geojson


                                            Case Else
                                                ' Copies a plain attribute column by name from the
                                                ' source row.
                                                myDataRow(cl.Caption) = dsrow(cl.Caption)


                                        End Select
                                    Next
                                End If
                            End If
                        End If

                    Next
                    'next check dataset exportmuids with muids, if dataset has more, delete those muids from the dataset,
                    ' then update datasource with db and run queries 
                    Dim muidsToDelete As New List(Of String)
                    ' The scan for deleted muids runs only when the import table, including newly
                    ' added rows, holds more rows than the source.
                    If dstemp.Tables(0).Rows.Count < ds.Tables(0).Rows.Count Then
                        For Each dsr As Object In ds.Tables(0).Rows 'check every muid and find the muids we need to remove
                            If muidlist.IndexOf(dsr("muid_g")) < 0 Then
                                muidsToDelete.Add(dsr("muid_g"))
                            End If
                        Next
                    End If
                    Try
                        ' Inserts and updates are sent first. The stale rows are still in ds, so
                        ' they are removed afterwards with direct SQL, with single quotes doubled.
                        da.Update(ds, "import")
                        Dim sql As String
                        For Each muid As String In muidsToDelete
                            sql = "delete from " + tableName + " where muid_g ='" + Replace(muid, "'", "''") + "'"
                            RunDeleteQuery(GsGO_CS(True, "60"), sql, True)
                        Next
                        'update geoms
                        'check geom to see if it's updated correctly
                        sql = "update " + tableName + " set geo = geometry::STGeomFromText(GEOLIST, 4326)" 'test to see if geometry can be updated
                        ' The result decides whether MakeValid and the layer index run, so
                        ' geometry text that SQL Server rejects leaves the layer without them.
                        Dim isgeomuptodate As Boolean = SQLTools.UpdateODBCTable2(GsGO_CS(True, "60"), tableName, sql)
                        If isgeomuptodate = True Then 'if geometry updates then fix invalid geometry and index
                            sql = "update " + tableName + " set geo = geo.MakeValid()"
                            SQLTools.UpdateODBCTable2(GsGO_CS(True, "60"), tableName, sql)
                            CreateLayerIndex(GsGO_CS(True, "60"), myitem, tableName)
                        End If

                    Catch ex As Exception
                        ' Passes the error to the outer handler, which marks the layer failed so
                        ' UpdateGsLayer is skipped for it.
                        Throw
                    End Try
                Catch exc As Exception
                    ' The loop goes on to the next layer; the failure is reported only at the end.
                    layerfailed = True
                    failedlayers.Add(myitem.Text)
                End Try
            End If


            ' This runs for every checked layer whose sync did not fail, even when the schema read
            ' returned Nothing.
            If Not layerfailed Then
                ' Registers the layer under its lowercased geometry type with the "NewWebLayer"
                ' argument.
                UpdateGsLayer(tableName, myitem.SubItems(1).Text.ToLower, "NewWebLayer")
            End If

        Next
        ' Raised after all layers are processed, so RunWorkerCompleted shows the failure while the
        ' successful layers stay published.
        If failedlayers.Count > 0 Then
            Throw New Exception("Sync failed for layers: " + String.Join(", ", failedlayers))
        End If
    End Sub


    ''' <summary>
    ''' Disables both publish buttons until RunWorkerCompleted runs, which also keeps RunWorkerAsync
    ''' from being called while the worker is busy.
    ''' </summary>
    Private Sub butPublishSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPublishSync.Click
        butPublishLayers.Enabled = False
        butPublishSync.Enabled = False
        labelPublishing.Visible = True
        labelPublishing.Text = "Syncing..."
        labelPublishing.ForeColor = System.Drawing.Color.Red

        m_publishSyncWorker.WorkerReportsProgress = True
        m_publishSyncWorker.WorkerSupportsCancellation = True

        Dim tmpitem As ListViewItem
        Dim tmplist As New List(Of ListViewItem)
        For Each tmpitem In ListView1.CheckedItems
            ' Cloned items are not attached to ListView1, so the worker reads a fixed snapshot
            ' instead of the live control on another thread.
            tmplist.Add(tmpitem.Clone)
        Next
        m_publishItems = tmplist
        m_publishSyncWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so the label and buttons can be updated directly.
    ''' </summary>
    Private Sub m_publishSyncWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_publishSyncWorker.RunWorkerCompleted
        ' This also runs when DoWork ended with an exception, so the label shows the outcome.
        If e.Error IsNot Nothing Then
            labelPublishing.Text = "Sync Failed..."
            labelPublishing.ForeColor = System.Drawing.Color.Red
        Else
            labelPublishing.Text = "Sync Complete..."
            labelPublishing.ForeColor = System.Drawing.Color.Green
        End If
        ' The buttons are re-enabled in both outcomes.
        butPublishLayers.Enabled = True
        butPublishSync.Enabled = True
    End Sub

    ''' <summary>
    ''' Converts each QGIS export in g_QGISExportFolder into a dataset XML file in the txtFolder
    ''' folder and removes the export; the folder is skipped if it does not exist.
    ''' </summary>
    Private Sub CheckQGISXMLFolder()
        If Directory.Exists(g_QGISExportFolder) Then
            Dim strarray() As String
            strarray = Directory.GetFiles(g_QGISExportFolder)
            For Each q In strarray
                ' The suffix test ignores case, so ".QGIS.XML" files are converted too.
                If q.ToLower.EndsWith(".qgis.xml") Then
                    'read in .qgis.xml file and output a .shp.gse.xml
                    Dim cQXML As New clsQGISXML
                    Dim mydataset As DataSet
                    Dim fname, fdir As String
                    mydataset = cQXML.ProcessXML2a(q)
                    GetFileName(q, fname, fdir)
                    ' Only the text before the first dot is kept: "parcels.qgis.xml" becomes
                    ' "parcels.shp.gse.xml", and "a.b.qgis.xml" becomes "a.shp.gse.xml".
                    Dim y As String() = fname.Split(".")
                    fname = y(0)
                    fname += ".shp.gse.xml"
                    ' Writes the schema together with the data so the file can be read back with
                    ' its column types.
                    mydataset.WriteXml(CheckforSlash(txtFolder.Text) & fname, XmlWriteMode.WriteSchema)
                    ' The export is deleted after its output is written, so each file is converted
                    ' once.
                    DeleteFile2(q)
                End If
                ' Runs after every file in the folder, whether or not it was converted.
                GC.Collect()
            Next

        End If
    End Sub


End Class
