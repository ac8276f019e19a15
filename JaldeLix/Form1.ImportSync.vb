Imports System.Data.Odbc
Imports System.Math
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports System.IO
Imports System.Web
Imports Newtonsoft.Json
Imports DotSpatial.Projections

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

#Region "Background Workers"

#Region "Import Sync"

    Private Sub m_importSyncWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_importSyncWorker.DoWork
        ' now we will loop through the layers and do this over again...so we will get either all objects
        ' since the last update in FGDC or all objects since the global last update if not present in FGDC
        ' with inserts/updates
        Dim oSQLTools As New clsSQLTools
        Dim oFds As DataSet
        Dim oListFcMuid As List(Of String)
        Dim dtLastUpdate As Date

        ' item.Name is the field table and item.Text is the archive table; every query below
        ' depends on that pairing.
        For Each item As ListViewItem In m_importItems
            ' select * from layer using the ODBC since this is a local file and handling the killed lastupdated column issue
            oFds = GetODBCDataSetSchema(GsGO_CS(False, "60"), "select *, geo.ToString() as geolist from " & item.Name, item.Name)
            If Not oFds Is Nothing Then

                ' ok so check if the destination table EXISTS
                Dim bTabExists As Boolean = False
                ' Table names are compared case-insensitively, so an archive table differing only
                ' in case is reused rather than created again.
                For Each lyr As String In GetTablesList(g_DB)
                    If lyr.ToLower = item.Text.ToLower Then bTabExists = True
                Next
                If Not bTabExists Then
                    ' create the table
                    CreateTableWF(oFds, item.Text)
                End If
                ' OK ok so we are going to do this the easy way the first thing we gotta do is figger out what that date is
                ' check the fgdc table for the freakin last sync date
                oFds = GetODBCDataSet(g_CS, "select max(lastupdated) as lastdate from " & g_DB & ".dbo.[" & item.Text & "]", item.Text)
                If Not oFds Is Nothing Then
                    If oFds.Tables(0).Rows.Count > 0 Then
                        If Not IsDBNull(oFds.Tables(0).Rows(0).Item("lastdate")) Then
                            dtLastUpdate = oFds.Tables(0).Rows(0).Item("lastdate")
                            ' Only field rows changed after the newest archived lastupdated
                            ' (to the whole second) are pulled. For example, an archive max of
                            ' 10:15:30 makes the query take rows after 10:15:30.
                        Else
                            ' An empty or all-null archive table has no max date, so every field
                            ' row changed after 1/1/2000 is pulled.
                            dtLastUpdate = "1/1/2000"
                        End If
                    End If
                End If
                ' ok so this is where we need to get all of the muids out of the archive to limit what we are bringing back
                oFds = GetODBCDataSet(g_CS, "select muid_g from " & g_DB & ".dbo.[" & item.Text & "]", item.Text)
                oListFcMuid = New List(Of String)
                If Not oFds Is Nothing Then
                    For Each row As DataRow In oFds.Tables(0).Rows
                        oListFcMuid.Add(row.Item("muid_g"))
                    Next
                End If
                ' so now we are bringing back all data in the destination table since the lastupdate or we are
                ' bringing back all data in the table if it isn't there at all.
                oFds = GetODBCDataSet(GsGO_CS(False, "60"), "select *, geo.ToString() as geolist from " & item.Name & " where lastupdated > '" & dtLastUpdate.ToString("s", System.Globalization.CultureInfo.InvariantCulture) & "'", item.Name)
                ' Any failure abandons the rest of this layer and is kept in e.Result, and the
                ' loop goes on to the next layer.
                Try
                    ' so we gotta update the FGDC only if there is an insert or a 
                    ' update, forget about deletes
                    Dim sSQL As String = "select "
                    ' The archive select uses the field table's column names minus the geometry
                    ' columns, so every remaining field column must also exist in the archive
                    ' table.
                    For Each col As DataColumn In oFds.Tables(0).Columns
                        Select Case col.Caption.ToLower
                            Case "geometry", "geometrytype", "geo"
                            Case Else
                                sSQL &= "[" & col.Caption & "],"
                        End Select
                    Next
                    sSQL = sSQL.TrimEnd(",")
                    sSQL &= " from " & g_DB & ".dbo.[" & item.Text & "]"
                    Dim da As New OdbcDataAdapter(sSQL, New OdbcConnection(g_CS))
                    Dim ds_small As New DataSet
                    da.Fill(ds_small, "import")
                    ' The command builder generates the insert and update commands from this
                    ' select, which needs the primary key set below. The brackets quote column
                    ' names.
                    Dim cb As New OdbcCommandBuilder(da)
                    Dim prim(0) As DataColumn
                    prim(0) = ds_small.Tables(0).Columns("muid_g")
                    prim(0).AllowDBNull = True
                    ds_small.Tables(0).PrimaryKey = prim
                    cb.QuotePrefix = "["
                    cb.QuoteSuffix = "]"

                    Dim bUpdateOccurred As Boolean = False

                    For Each row As DataRow In oFds.Tables(0).Rows
                        bUpdateOccurred = True

                        ' so now we can determine if we have an insert or update...
                        Dim dr As DataRow
                        ' Rows whose muid_g is already archived are edited in place. All others
                        ' become new rows.
                        If oListFcMuid.IndexOf(row.Item("muid_g")) >= 0 Then
                            dr = ds_small.Tables(0).Rows.Find(row.Item("muid_g"))
                        Else
                            ' ok so it is not so we are just going to insert a blank row
                            ' ITS GONNA BE AN INSERT!
                            ' shoot to do an insert we need to add a row first.
                            Dim myArr(ds_small.Tables(0).Columns.Count - 1) As Object
                            For i As Int32 = 0 To ds_small.Tables(0).Columns.Count - 1
                                If ds_small.Tables(0).Columns(i).Caption.ToLower = "muid_g" Then
                                    ' A fresh GUID fills the key so the row can be added, but the
                                    ' copy loop below then overwrites muid_g with the field value.
                                    myArr(i) = System.Guid.NewGuid.ToString
                                End If
                            Next
                            dr = ds_small.Tables(0).Rows.Add(myArr)
                        End If

                        ' so now we got our data row...now lemme populate
                        ' the columns...gotta exclude geom and the rest
                        For Each col As DataColumn In ds_small.Tables(0).Columns
                            Select Case col.Caption.ToLower
                                ' geom is never copied; it is rebuilt from the geolist text after
                                ' the save. gsid is also left out.
                                Case "geom", "gsid"
                                Case Else
                                    dr(col.Caption) = row(col.Caption)
                            End Select
                        Next
                    Next
                    ' One Update call sends every insert and edit for the layer.
                    da.Update(ds_small, "import")


                    ' next...checking the numbers...
                    ' if the BA hasn't changed the numbers should be the same
                    oFds = GetODBCDataSet(g_CS, "select count(gsid) as cnt from " & g_DB & ".dbo.[" & item.Text & "]", item.Text)
                    Dim iCntBA As Integer = oFds.Tables(0).Rows(0).Item("cnt")

                    oFds = GetODBCDataSet(GsGO_CS(False, "60"), "select count(gsid) as cnt from " & item.Name, item.Name)
                    Dim iCntHH As Integer = oFds.Tables(0).Rows(0).Item("cnt")
                    ' Deletes are only looked for when the field table has fewer rows than the
                    ' archive.
                    If iCntHH < iCntBA Then
                        ' ok not the same so here we do some deleting of rows in BA but not in HH
                        oFds = GetODBCDataSet(GsGO_CS(False, "60"), "select gsid, muid_g from " & item.Name, item.Name)

                        prim(0) = oFds.Tables(0).Columns("muid_g")
                        oFds.Tables(0).PrimaryKey = prim

                        ' The muid list was read before the inserts, so rows added in this run are
                        ' never checked for deletion.
                        For Each row As String In oListFcMuid
                            Dim dr As DataRow
                            dr = oFds.Tables(0).Rows.Find(row)
                            If dr Is Nothing Then
                                ' so we gotta kill in the BA
                                Dim sDeleteSQL As String = "delete from " & g_DB & ".dbo.[" & item.Text & "] where muid_g = '" & row & "'"
                                RunDeleteQuery(g_CS, sDeleteSQL, True)
                            End If
                        Next
                    End If

                    ' The geometry rebuild runs on the whole archive table, not just changed rows,
                    ' using SRID 4269. MakeValid only runs if the rebuild succeeded.
                    If bUpdateOccurred Then
                        ' ok so we need to do the geometry issues
                        Dim SQLGEO As String = "update " & g_DB & ".dbo.[" & item.Text & "] set geom = geometry::STGeomFromText(GEOLIST, 4269)"
                        Dim bOK As Boolean = oSQLTools.UpdateODBCTable2(g_CS, item.Text, SQLGEO)
                        If bOK Then
                            SQLGEO = "update " & g_DB & ".dbo.[" & item.Text & "] set geom = geom.MakeValid()"
                            oSQLTools.UpdateODBCTable2(g_CS, item.Text, SQLGEO)
                        End If
                    End If

                Catch ex As Exception
                    e.Result = ex.Message
                End Try
            End If
        Next ' layer loop

    End Sub

    Private Sub m_importSyncWorker_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_importSyncWorker.RunWorkerCompleted
        butSyncWF.Enabled = True
        butImportWF.Enabled = True
        labelRunning.Visible = True
        If e.Error IsNot Nothing OrElse (Not e.Cancelled AndAlso e.Result IsNot Nothing) Then
            labelRunning.Text = "Sync Failed..."
            labelRunning.ForeColor = Color.Red
        Else
            labelRunning.Text = "Complete..."
            labelRunning.ForeColor = Color.Green
        End If
    End Sub

#End Region


#End Region

#Region "Utility Functions and helpers"

    Private Function CreateLayerIndex(ByVal argCN As String, ByVal argItem As ListViewItem, ByVal argLyNm As String) As Boolean
        CreateLayerIndex = True
        ' Subitems 3 and 4 are the x bounds of the bounding box. When they are equal the extent
        ' has no width, and no index is built, yet True is returned.
        If argItem.SubItems(3).Text = argItem.SubItems(4).Text Then
            Return True
        End If
        Dim oODAImp As New OdbcDataAdapter
        Dim oOCImp As OdbcCommand
        Dim OCNImp As OdbcConnection = New OdbcConnection(argCN)

        Dim lyrName As String = argLyNm
        Try
            OCNImp.Open()
            ' SQL Server requires ANSI_NULLS and QUOTED_IDENTIFIER on this connection when
            ' creating a spatial index.
            oOCImp = New OdbcCommand("SET ANSI_NULLS ON", OCNImp)
            oOCImp.ExecuteNonQuery()

            oOCImp = New OdbcCommand("SET QUOTED_IDENTIFIER ON", OCNImp)
            oOCImp.ExecuteNonQuery()
            ' drop the spatial index if it exists
            Try
                Dim sSQL As String = "drop index geo_" & argLyNm & " on " & argLyNm
                oOCImp = New OdbcCommand(sSQL, OCNImp)
                oOCImp.ExecuteNonQuery()
            Catch ex As Exception

            End Try

            ' rebuild spatial indexes
            Try
                Dim SQL As String = "CREATE SPATIAL INDEX geo_" & argLyNm
                SQL &= " ON " & argLyNm & "(geo) "
                SQL &= "Using GEOMETRY_GRID "
                SQL &= " WITH ( "
                ' The order is xmin, ymin, xmax, ymax, taken from subitems 3, 5, 4 and 6.
                SQL &= " BOUNDING_BOX = (" & argItem.SubItems(3).Text & "," & argItem.SubItems(5).Text & "," & argItem.SubItems(4).Text & "," & argItem.SubItems(6).Text & "), "

                SQL &= "GRIDS = (MEDIUM, MEDIUM, MEDIUM, MEDIUM ),"
                SQL &= "  CELLS_PER_OBJECT = 64"
                SQL &= "   );"


                oOCImp = New OdbcCommand(SQL, OCNImp)
                oOCImp.ExecuteNonQuery()
            Catch ex As Exception
                ' Only a failed create or failed connection returns False.
                CreateLayerIndex = False
                Exit Function
            End Try

        Catch ex As Exception
            CreateLayerIndex = False
            Exit Function
        Finally
            OCNImp.Close()
        End Try


    End Function

#End Region

#Region "Layers Tab"

    Private Sub butRefreshLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshLayers.Click
        pbar_wf.Visible = False
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim osql As New clsWorkFlows
            ' Failure here is ignored so the layer list is still refreshed.
            osql.SetSimpleRecoveryModel(g_GoContainer.GoUID & "-gis1")
            ' null it out to dispose
            osql = Nothing
        Catch ex As Exception

        End Try

        FillListViewGIS1()
        Me.Cursor = Cursors.Default
    End Sub

#End Region


End Class
