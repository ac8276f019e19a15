Imports System.Data.Odbc

Partial Module modJaldeLix

    ''' <summary>
    ''' The global error object of the VB6-style On Error handlers (clsPFORegistry, frmPFOSettings).
    ''' </summary>
    Friend gvarErr As New clsErrorHandler

    ''' <summary>
    ''' Writes a point GeoSearch layer (.gse.xml) from an ODBC table. argFields are the layer's
    ''' columns, either "NAME^(string|number|date)" or plain names; argXY holds the source's x and y
    ''' columns and argKeyField the column copied into muid_g. argSettings is
    ''' "minzoom,maxzoom,maxdraw,group,...". The settings row keeps the connection encrypted with
    ''' g_EncKey and the edit flags from g_AllowODBCEdit and g_AllowXMLEdit, so the layer can be
    ''' rebuilt later (frmAutoPublish). Rows without coordinates are left out. g_MaxLastCount and
    ''' g_MaxLastUpdated get the row count and the newest lastupdated value. argLoadType 1 (point
    ''' layer from x and y columns) is the only type callers use; argList is passed empty and is
    ''' not read.
    ''' </summary>
    Friend Sub WriteODBCtoXML(ByVal argFields() As String, ByVal argConnection As String, ByVal argTable As String, ByVal argLoadType As Integer, ByVal argKeyField As String,
                              ByVal argOutFile As String, ByVal argXY() As String, ByVal argList As List(Of String), ByVal argSettings As String,
                              ByVal argRelates As String, ByVal argFilter As String, ByVal argWorkflowID As String, ByVal argAutoPublish As Integer)
        Try
            g_MaxLastCount = 0
            g_MaxLastUpdated = Date.MinValue

            Dim dsLayer As DataSet = BuildGseXMLDataset(argFields)
            Dim dtLayer As DataTable = dsLayer.Tables(0)

            Dim strSQL As String = "select * from " & argTable
            If argFilter <> "" Then
                strSQL = strSQL & " where " & argFilter
            End If
            Dim dsSource As DataSet = GetODBCDataSet(argConnection, strSQL, argTable)
            If dsSource Is Nothing Then
                AddGsGOErr("modJaldeLix", "WriteODBCtoXML", "No data from " & argTable)
                Exit Sub
            End If
            Dim dtSource As DataTable = dsSource.Tables(0)

            ' Only the layer's own columns (those before muid_g) are copied by name.
            Dim userColumns As New List(Of String)
            For Each col As DataColumn In dtLayer.Columns
                If col.Caption.ToLower = "muid_g" Then Exit For
                If DataTableColumnExists(dtSource, col.Caption) Then userColumns.Add(col.Caption)
            Next
            Dim hasLastUpdated As Boolean = DataTableColumnExists(dtSource, "lastupdated")

            Dim minx As Double = 0, miny As Double = 0, maxx As Double = 0, maxy As Double = 0
            Dim x, y As Double
            For Each drSource As DataRow In dtSource.Rows
                If IsDBNull(drSource(argXY(0))) Or IsDBNull(drSource(argXY(1))) Then Continue For
                x = CDbl(drSource(argXY(0)))
                y = CDbl(drSource(argXY(1)))

                Dim drLayer As DataRow = dtLayer.NewRow
                For Each colName As String In userColumns
                    Try
                        drLayer(colName) = drSource(colName)
                    Catch ex As Exception
                        ' A value the layer column's type cannot take stays empty.
                    End Try
                Next
                If DataTableColumnExists(dtSource, argKeyField) Then
                    drLayer("muid_g") = drSource(argKeyField).ToString
                End If
                drLayer("x1") = x
                drLayer("y1") = y
                drLayer("minx") = x
                drLayer("miny") = y
                drLayer("maxx") = x
                drLayer("maxy") = y
                drLayer("m_arc") = ""
                drLayer("m_arctype") = ""
                drLayer("geometry") = ""
                drLayer("geometrytype") = "point"
                drLayer("gslength") = 0
                drLayer("gsarea") = 0
                drLayer("FlagReview") = "0"
                dtLayer.Rows.Add(drLayer)

                If g_MaxLastCount = 0 Then
                    minx = x : maxx = x : miny = y : maxy = y
                Else
                    If x < minx Then minx = x
                    If x > maxx Then maxx = x
                    If y < miny Then miny = y
                    If y > maxy Then maxy = y
                End If
                g_MaxLastCount += 1

                If hasLastUpdated Then
                    If Not IsDBNull(drSource("lastupdated")) Then
                        If IsDate(drSource("lastupdated")) Then
                            If CDate(drSource("lastupdated")) > g_MaxLastUpdated Then g_MaxLastUpdated = CDate(drSource("lastupdated"))
                        End If
                    End If
                End If
            Next

            ' Settings "minzoom,maxzoom,maxdraw,group": a missing or unreadable number keeps the
            ' default 2, 19 or 500.
            Dim sets() As String = argSettings.Split(",")
            Dim minZoom As Integer = 2, maxZoom As Integer = 19, maxDraw As Integer = 500
            Dim strGroup As String = ""
            If sets.Length > 0 Then Integer.TryParse(sets(0), minZoom)
            If sets.Length > 1 Then Integer.TryParse(sets(1), maxZoom)
            If sets.Length > 2 Then Integer.TryParse(sets(2), maxDraw)
            If sets.Length > 3 Then strGroup = sets(3)

            Dim drSettings As DataRow = dsLayer.Tables(1).NewRow
            drSettings("SearchPrompt") = "Search by "
            drSettings("Description") = argTable
            drSettings("Projection") = "Geographic"
            drSettings("MinimumZoom") = minZoom
            drSettings("MaximumZoom") = maxZoom
            drSettings("AllowClientExport") = 0
            drSettings("MaxDrawFeatures") = maxDraw
            drSettings("sDate") = Date.Now
            drSettings("geometrytype") = "point"
            drSettings("minx") = minx
            drSettings("miny") = miny
            drSettings("maxx") = maxx
            drSettings("maxy") = maxy
            Dim gp(3) As PNT2D
            gp(0).X = minx : gp(0).Y = miny
            gp(1).X = minx : gp(1).Y = maxy
            gp(2).X = maxx : gp(2).Y = maxy
            gp(3).X = maxx : gp(3).Y = miny
            Dim tobytearray As New clsToByteArray
            drSettings("geometry") = tobytearray.PointstoXML2(gp, "polygon")
            drSettings("connectionstring") = Encrypt(argConnection, g_EncKey)
            drSettings("table") = argTable
            drSettings("xsourcefield") = argXY(0)
            drSettings("ysourcefield") = argXY(1)
            drSettings("allowodbcedit") = If(g_AllowODBCEdit, 1, 0)
            drSettings("allowxmledit") = If(g_AllowXMLEdit, 1, 0)
            drSettings("relates") = argRelates
            drSettings("filter") = argFilter
            drSettings("group") = strGroup
            drSettings("workflowid") = argWorkflowID
            drSettings("autopublish") = argAutoPublish
            dsLayer.Tables(1).Rows.Add(drSettings)
            dsLayer.AcceptChanges()

            Dim strName As String = ""
            Dim strFolder As String = ""
            GetFileName(argOutFile, strName, strFolder)
            If strFolder <> "" Then CreateFolder(strFolder)
            dsLayer.WriteXml(argOutFile, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            AddGsGOErr("modJaldeLix", "WriteODBCtoXML", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds or updates the gslayers row of a GIS1 layer: type, feature count and the extent from
    ''' the envelope of its geo column. The table is created when the GIS1 database has none.
    ''' </summary>
    Friend Function UpdateGsLayer(argLayerID As String, argLayerType As String, Optional NewLayerName As String = "NewWebLayer") As Boolean
        Try
            Dim da As OdbcDataAdapter
            Dim cb As OdbcCommandBuilder
            Dim layerds, ds As DataSet
            Dim gsLayerDT As DataTable
            Dim newLayer As Boolean
            Dim newLine As DataRow
            Dim strSQL As String

            ds = GetODBCDataSet(GsGO_CS(True, "60"), "select * from gslayers", "gslayers")
            ' When the query returns Nothing, CreateGSLayersTable is tried, and its failure is
            ' ignored.
            If ds Is Nothing Then

                Try
                    Dim cn As New clsWorkFlows
                    cn.CreateGSLayersTable(GsGO_CS(True, "60"))
                Catch ex As Exception

                End Try

            End If

            ' Points 1 and 3 of the envelope polygon are read as opposite corners for the layer
            ' extent, together with the feature count.
            ds = GetODBCDataSet(GsGO_CS(True, "60"), "SELECT  Count(GsID) as cnt" _
                                    & ", geometry::EnvelopeAggregate(geo).STPointN(1).STX AS MinX,   " _
                                    & "geometry::EnvelopeAggregate(geo).STPointN(1).STY AS MinY,  " _
                                    & "geometry::EnvelopeAggregate(geo).STPointN(3).STX AS MaxX,  " _
                                    & "geometry::EnvelopeAggregate(geo).STPointN(3).STY AS MaxY " _
                                    & "FROM " & argLayerID, argLayerID)

            ' ODBC binds ? markers by position, so the parameter name is ignored and only the
            ' order counts.
            da = New OdbcDataAdapter("select * from gslayers where layerid = ?", New Odbc.OdbcConnection(GsGO_CS(True, "60")))
            da.SelectCommand.Parameters.AddWithValue("@layerid", argLayerID)
            layerds = New DataSet
            da.Fill(layerds, "wf")
            cb = New OdbcCommandBuilder(da)
            newLayer = False
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"

            strSQL = ""
            gsLayerDT = layerds.Tables(0)
            ' An existing row keyed by layerid is overwritten in place and keeps its webid and
            ' gouid. Otherwise a new row takes them from g_GoProject.
            If Not gsLayerDT Is Nothing Then
                If gsLayerDT.Rows.Count <> 0 Then
                    newLine = gsLayerDT.Rows(0)
                    newLayer = False

                    newLine.Item("layertype") = argLayerType
                    newLine.Item("layername") = argLayerID
                    newLine.Item("layerid") = argLayerID

                    newLine.Item("layerdescription") = ""
                    newLine.Item("minx") = ds.Tables(0).Rows(0).Item("minx")
                    newLine.Item("miny") = ds.Tables(0).Rows(0).Item("miny")
                    newLine.Item("maxy") = ds.Tables(0).Rows(0).Item("maxy")
                    newLine.Item("maxx") = ds.Tables(0).Rows(0).Item("maxx")
                    newLine.Item("featurecnt") = ds.Tables(0).Rows(0).Item("cnt")
                    newLine.Item("zoommin") = 1
                    newLine.Item("zoommax") = 21
                    newLine.Item("layerstyle") = "Default"
                Else
                    newLine = gsLayerDT.Rows.Add()
                    newLayer = True

                    newLine.Item("webid") = g_GoProject.WebID
                    newLine.Item("gouid") = g_GoProject.GoUID
                    newLine.Item("layername") = argLayerID
                    newLine.Item("layerid") = argLayerID
                    newLine.Item("layertype") = argLayerType
                    newLine.Item("layerdescription") = ""
                    newLine.Item("minx") = ds.Tables(0).Rows(0).Item("minx")
                    newLine.Item("miny") = ds.Tables(0).Rows(0).Item("miny")
                    newLine.Item("maxy") = ds.Tables(0).Rows(0).Item("maxy")
                    newLine.Item("maxx") = ds.Tables(0).Rows(0).Item("maxx")
                    newLine.Item("featurecnt") = ds.Tables(0).Rows(0).Item("cnt")
                    newLine.Item("zoommin") = 1
                    newLine.Item("zoommax") = 21
                    newLine.Item("layerstyle") = "Default"
                End If

                ' The builder derives the UPDATE from the gslayers primary key, so an existing row
                ' can only be updated if the table has one.
                da.Update(layerds, "wf")

            End If
        Catch ex As Exception
            Return False
        End Try
        Return True


    End Function

End Module
