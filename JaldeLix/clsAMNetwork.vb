' Builds a routable network of nodes and directed edges from polyline layers, saves and reloads
' it, and runs traces and shortest-path searches over it. CreateNetworkXML or
' CreateNetworkFromSQLite first rebuild the dataset through CreateDSNetwork. Each then snaps every
' polyline's first and last vertex to a shared node within m_Tolerance, tags nodes that lie near a
' valve or feature point, and writes one edge row per allowed direction. SaveDsNetwork writes that
' dataset to a file, and FillLineArray reads such a file into per-node arrays and a five-slot
' adjacency table indexed by node ID. TraceNetwork, FindShortestPath and FindNearestNode all read
' those arrays, so a file has to be loaded before they are called.
Imports System.Data
Imports GMap.NET
Imports System.IO
Imports System.Web
Imports System.Xml
Imports System.Data.SqlClient
Imports System.Math
Imports DotSpatial.Projections

''' <summary>
''' All state lives in instance fields, so one instance holds one network at a time. A build
''' replaces m_DSNetwork, and FillLineArray replaces it again with the contents of the file it
''' reads.
''' </summary>
Public Class clsAMNetwork
    ''' <summary>
    ''' Holds the tables Network, Nodes, services and sources, added in that order. CreateNetworkXML
    ''' writes service rows through Tables(2), so it relies on services being the third table.
    ''' </summary>
    Private m_DSNetwork As DataSet = Nothing

    Private m_File As String = ""
    ''' <summary>
    ''' Only CreateNetworkXML assigns this. While it is empty, both builds force the source row's
    ''' endpoint type columns to 1.
    ''' </summary>
    Private m_FileValve As String = ""
    Private m_LineArrayValid As Boolean = False
    ''' <summary>
    ''' The row index is a from-node ID and columns 1 to 5 hold to-node IDs; column 0 is never
    ''' written. A 0 marks an empty slot, which works because FindNodePoint numbers nodes from 1.
    ''' </summary>
    Private m_LineArray(0, 0) As Integer
    ''' <summary>
    ''' These arrays share m_LineArray's (node, slot) indexing. FillLineArray resizes all of them
    ''' together, so their starting bounds only matter before a file is loaded.
    ''' </summary>
    Private m_LineDist(5, 0) As Integer
    Private m_LineDesc(5, 0) As String
    Private m_LineGeom(5, 0) As Object
    Private m_LineValve(5, 0) As Integer
    Private m_LineFID(5, 0) As Integer
    ''' <summary>
    ''' "none" adds both directions for each polyline, "ft" adds only start-to-end, and "tf" adds
    ''' only end-to-start. Any other value adds no edges at all.
    ''' </summary>
    Private m_NFilter As String = "none"
    ''' <summary>
    ''' Compared against GreatCircleDistance multiplied by 5280, so it is in the same units as that
    ''' product.
    ''' </summary>
    Private m_Tolerance As Double = 1
    Private m_NodeWhere As String = ""
    Private m_PolylineWhere As String = ""
    ''' <summary>
    ''' A polygon that CheckforFilterZone tests nodes against. Nothing means there is no zone.
    ''' </summary>
    Private m_FilterZone() As PNT2D = Nothing
    ''' <summary>
    ''' Marks nodes the shortest-path search has already expanded. It is kept between calls that use
    ''' the same start node.
    ''' </summary>
    Private m_Search() As Boolean
    ''' <summary>
    ''' Holds the accumulated distance from the search's start node to each node. A value of 0 means
    ''' the node has not been reached yet, except at the start node itself.
    ''' </summary>
    Private m_Dist() As Integer
    ''' <summary>
    ''' Node coordinates, indexed directly by node ID. FillLineArray sizes this array one larger
    ''' than the node count because index 0 is never used.
    ''' </summary>
    Private m_Nodes() As PNT2D
    Private m_NodesType() As Integer
    Private m_NodesName() As String
    Private m_NodesDesc() As String
    ''' <summary>
    ''' TraceNetwork rebuilds this list on every call, adding the FID of each edge it walks.
    ''' </summary>
    Private m_FIDList As List(Of Integer)
    ''' <summary>
    ''' TraceNetwork rebuilds this list on every call. It holds the valve nodes at which isolation
    ''' stopped.
    ''' </summary>
    Private m_FndValve As List(Of Integer)
    Private m_StartNode1 As Integer
    Private m_StartNode2 As Integer
    Private m_StartPts() As PNT2D
    Private m_StartGeom() As PNT2D
    Private m_StartPnt As PNT2D
    ''' <summary>
    ''' Node IDs along the last path found, starting at the target.
    ''' </summary>
    Private m_Path() As Integer
    Private m_PathDesc() As String
    Private m_PathCnt As Integer
    Private m_FromX As Double
    Private m_FromY As Double
    Private m_ToX As Double
    Private m_ToY As Double
    Private m_PointsF() As PNT2D
    ''' <summary>
    ''' Expanded nodes in the order they were expanded. GetNextNode resumes the search from them,
    ''' and m_PrevNodeCnt is their count.
    ''' </summary>
    Private m_PrevNode() As Integer
    Private m_PrevNodeCnt As Integer
    Private m_GeoCodeDB As String
    ''' <summary>
    ''' Start node of the previous FindShortestPath call. A repeated start with no buffer distance
    ''' lets the next call reuse m_Dist and m_Search.
    ''' </summary>
    Private m_FromNode As Integer
    Private m_PBufferDist() As Integer
    ''' <summary>
    ''' Buffer points from the last search that had a positive argDist, indexed by the node whose
    ''' edge crossed that distance.
    ''' </summary>
    Private m_PBuffer() As PointF
    Private m_PSelect() As PointF
    Private m_PSelectDist() As Integer

#Region "get"
    ''' <summary>
    ''' Entries are empty except at nodes where an outgoing edge crossed argDist in the last
    ''' buffered search.
    ''' </summary>
    Public ReadOnly Property GetBuffer As PointF()
        Get
            Return m_PBuffer
        End Get
    End Property
    ''' <summary>
    ''' Exposes the live distance array of the last search. Callers see later searches change it.
    ''' </summary>
    Public ReadOnly Property GetDist As Integer()
        Get
            Return m_Dist
        End Get
    End Property

    ''' <summary>
    ''' This is one more than the number of node rows, because node IDs start at 1 and slot 0 is
    ''' left empty.
    ''' </summary>
    Friend Function GetNodesCnt() As Integer
        Return m_Nodes.Length
    End Function
#End Region
#Region "set"
    ''' <summary>
    ''' Passing Nothing turns zone checks off, and CheckforFilterZone then returns False for every
    ''' node.
    ''' </summary>
    Friend Sub SetFilterZone(argPnts() As PNT2D)
        m_FilterZone = argPnts
    End Sub


    Friend Sub SetNetworkFilter(argFilter As String)
        ' The value is stored lower-case so the "ft" and "tf" comparisons in the builds ignore
        ' case. An empty filter falls back to "none".
        m_NFilter = argFilter.ToLower
        If m_NFilter = "" Then m_NFilter = "none"

    End Sub
#End Region

    Public ReadOnly Property FNDValve As List(Of Integer)
        Get
            Return m_FndValve
        End Get
    End Property
    Public ReadOnly Property FIDList As List(Of Integer)
        Get
            Return m_FIDList
        End Get
    End Property

    ''' <summary>
    ''' Valve or feature points that FindNodePoint matches newly created nodes against. Nothing
    ''' means there is no source, and new nodes then become type "node". An empty list instead
    ''' leaves unmatched nodes with type "".
    ''' </summary>
    Private m_GValveList As New List(Of GValve)
    ''' <summary>
    ''' Loads valve points from the first table of the nodes dataset, which needs the ogc_fid and
    ''' wkt_geometry columns. Any exception ends the loop silently, so the list keeps only the rows
    ''' read before the failure.
    ''' </summary>
    Private Sub BuildGValveList2(argDS As DataSet)
        Try
            Dim ds As DataSet = argDS
            m_GValveList = Nothing
            m_GValveList = New List(Of GValve)
            Dim dt As DataTable = ds.Tables(0)
            Dim drw As Object
            For Each drw In dt.Rows
                Dim gval As GValve
                gval.ID = drw("ogc_fid")
                Dim p As PNT2D
                p = GeoListtoPNT2d(drw("wkt_geometry"))
                gval.X = p.X
                gval.y = p.Y
                gval.Type = ""
                gval.Open = True
                gval.Desc = ""
                ' When both name and wval_id exist, wval_id wins because it is assigned second.
                If DataTableColumnExists(ds.Tables(0), "name") Then
                    gval.Desc = drw("name").ToString
                Else

                End If
                If DataTableColumnExists(ds.Tables(0), "wval_id") Then
                    gval.Desc = drw("wval_id").ToString
                Else

                End If
                ' Missing attributes become "", so FindNodePoint's string comparisons still match
                ' endpoints that also carry "".
                If DataTableColumnExists(ds.Tables(0), "floor") Then
                    gval.Floor = drw("floor").ToString
                Else
                    gval.Floor = ""
                End If
                If DataTableColumnExists(ds.Tables(0), "building") Then
                    gval.Building = drw("building").ToString
                Else
                    gval.Building = ""
                End If
                If DataTableColumnExists(ds.Tables(0), "campus") Then
                    gval.Campus = drw("campus").ToString
                Else
                    gval.Campus = ""
                End If
                m_GValveList.Add(gval)
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Loads valve points from the XML file in m_FileValve, reading coordinates from the x1 and y1
    ''' columns. A null in argField gives the ID "UNK". As in BuildGValveList2, any exception is
    ''' swallowed and the rows already added are kept.
    ''' </summary>
    Private Sub BuildGValveList(argField As String)
        Try
            Dim dsvalve As New DataSet
            dsvalve.ReadXml(m_FileValve, XmlReadMode.ReadSchema)
            m_GValveList = Nothing
            m_GValveList = New List(Of GValve)
            Dim dt As DataTable = dsvalve.Tables(0)
            Dim drw As Object
            For Each drw In dt.Rows
                Dim gval As GValve
                If Not IsDBNull(drw(argField)) Then
                    gval.ID = drw(argField)
                Else
                    gval.ID = "UNK"
                End If
                gval.X = drw("x1")
                gval.y = drw("y1")
                gval.Type = ""
                If DataTableColumnExists(dsvalve.Tables(0), "name") Then
                    gval.Desc = drw("name").ToString
                Else
                    gval.Desc = ""
                End If
                m_GValveList.Add(gval)
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Parses a geometry string made of X and Y elements. Each Y element closes one point using the
    ''' most recent X, so
    ''' &lt;X&gt;1&lt;/X&gt;&lt;Y&gt;2&lt;/Y&gt;&lt;X&gt;3&lt;/X&gt;&lt;Y&gt;4&lt;/Y&gt; yields
    ''' (1,2) and (3,4). The result is Nothing when no Y element appears.
    ''' </summary>
    Friend Function ReadGeometry(argGeo As String) As PNT2D()
        Dim geor As New XmlTextReader(New System.IO.MemoryStream(StrToByteArray(argGeo)))
        ' With no resolver, external resources referenced by the XML are not fetched.
        geor.XmlResolver = Nothing
        Dim pgeo As PNT2D()
        Dim x As String = ""
        Dim y As String = ""
        Dim scnt As Integer = 0

        pgeo = Nothing
        Do While geor.Read
            If geor.Name = "X" Then
                x = geor.ReadString
            ElseIf geor.Name = "Y" Then
                y = geor.ReadString
                ' The array grows by one element per point.
                ReDim Preserve pgeo(scnt)
                scnt += 1
                pgeo(scnt - 1).X = x
                pgeo(scnt - 1).Y = y
                ' Resetting here means a Y element with no new X before it takes X = 0, not the
                ' previous point's X.
                x = 0 : y = 0

            End If
        Loop
        Return pgeo
    End Function
    ''' <summary>
    ''' Builds m_DSNetwork from an XML polyline table. Tables(0) needs geometry and fid columns, and
    ''' Tables(1) needs at least one row with workflowid, connectionstring and table columns. The
    ''' input dataset is returned with endpoint columns filled in, and any error returns Nothing.
    ''' The network itself stays in m_DSNetwork until SaveDsNetwork writes it.
    ''' </summary>
    Friend Function CreateNetworkXML(argDsXML As DataSet, Optional argDistanceField As String = "", Optional argFileValve As String = "", Optional argValveField As String = "", Optional argFileService As String = "", Optional argServiceField As String = "") As DataSet
        Dim fnode As Integer
        Dim tnode As Integer
        Dim cnt As Integer
        Dim buf As New clsToByteArray
        Dim startP As PNT2D
        Dim endP As PNT2D
        Dim fndf As Boolean
        Dim arr() As PNT2D
        Dim forder As String
        Dim dt As DataTable = argDsXML.Tables(0)
        ' Starting from empty tables makes node IDs restart at 1 and keeps FindNodePoint from
        ' matching nodes left over from an earlier build.
        CreateDSNetwork()
        m_FileValve = argFileValve
        m_GValveList = Nothing
        ' The valve list has to exist before the loop, because FindNodePoint consults it whenever
        ' it creates a node.
        If File.Exists(m_FileValve) = True Then BuildGValveList(argValveField)

        Dim oneway As Boolean = False
        oneway = DataTableColumnExists(dt, "oneway")
        ' DataColumnCollection lookups ignore case, so the later writes to _fntype, _tntype, _fnid
        ' and _tnid reach these columns.
        If Not DataTableColumnExists(dt, "_fntype") Then
            dt.Columns.Add("_FNType", GetType(Integer))
        End If
        If Not DataTableColumnExists(dt, "_tntype") Then
            dt.Columns.Add("_TNType", GetType(Integer))
        End If
        If Not DataTableColumnExists(dt, "_fnID") Then
            dt.Columns.Add("_FNID", GetType(String))
        End If
        If Not DataTableColumnExists(dt, "_tnID") Then
            dt.Columns.Add("_TNID", GetType(String))
        End If
        ' These fields in the first row of the second table are blanked on the returned dataset.
        argDsXML.Tables(1).Rows(0).Item("workflowid") = ""
        argDsXML.Tables(1).Rows(0).Item("connectionstring") = ""
        argDsXML.Tables(1).Rows(0).Item("table") = ""
        Try
            Dim drw As Object
            Dim newlinerow As DataRow
            For Each drw In dt.Rows
                arr = Nothing
                arr = ReadGeometry(drw("geometry"))
                forder = ""
                If oneway = True Then
                    ' Only the listed codes are kept, and any other value is treated as two-way. A
                    ' null oneway value likewise leaves the line two-way.
                    If Not IsDBNull(drw("oneway")) Then
                        forder = drw("oneway")
                        Select Case forder.ToUpper
                            Case "TF", "FT", "B", "X", "Y", "T", "F"
                            Case Else
                                forder = ""    'force to 2 way
                        End Select
                    End If
                End If
                ' Only the first and last vertex become nodes. Lines that cross at an interior
                ' vertex stay unconnected. A geometry with no points makes arr Nothing here, and
                ' the outer Catch then returns Nothing.
                startP = arr(0)
                endP = arr(arr.Length - 1)
                fndf = False
                Dim nodeID As String = ""
                ' FindNodePoint reuses a node within tolerance or creates one. fndf comes back
                ' True only when that node is a feature, and nodeID receives its name.
                fnode = FindNodePoint(startP, fndf, nodeID)

                If fndf = True Then
                    drw("_fntype") = 1
                Else
                    drw("_fntype") = 0
                End If
                drw("_fnid") = nodeID
                tnode = FindNodePoint(endP, fndf, nodeID)
                If fndf = True Then
                    drw("_tntype") = 1
                Else
                    drw("_tntype") = 0
                End If
                ' Without a valve file, both endpoints are recorded as type 1 whatever
                ' FindNodePoint reported.
                If m_FileValve = "" Then
                    drw("_tntype") = 1
                    drw("_fntype") = 1
                End If
                drw("_tnid") = nodeID
                Dim doOneWayfromto As Boolean = False
                Dim tovalve As Boolean = False

                ' Example: with filter "none" and oneway "FT", both edges are written, but tovalve
                ' gives the end-to-start edge -1. With "TF", fromvalve puts -1 on the start-to-end
                ' edge instead.
                If m_NFilter = "none" Or m_NFilter = "ft" Then
                    doOneWayfromto = True
                    If oneway = True Then
                        Select Case forder.ToUpper.Trim()
                            Case "FT", "Y", "F"
                                tovalve = True
                            Case Else
                                tovalve = False
                        End Select
                    End If
                End If
                Dim doOneWaytoFrom As Boolean = False
                Dim fromvalve As Boolean = False
                If m_NFilter = "none" Or m_NFilter = "tf" Then
                    doOneWaytoFrom = True
                    If oneway = True Then
                        Select Case forder.ToUpper.Trim()
                            Case "TF", "X", "T"
                                fromvalve = True
                            Case Else
                                fromvalve = False
                        End Select
                    End If
                End If
                If doOneWayfromto = True Then
                    newlinerow = m_DSNetwork.Tables("network").Rows.Add()
                    cnt += 1
                    newlinerow("id") = cnt
                    newlinerow("fromnode") = fnode
                    newlinerow("tonode") = tnode
                    newlinerow("dist") = 0
                    ' A distance field is read with Val and then CInt, so "12.6 ft" becomes 12.6
                    ' and then 13, and a null becomes 0. Without a field, the measured line length
                    ' is used, and a measuring error leaves 0.
                    If argDistanceField <> "" Then
                        If Not IsDBNull(drw(argDistanceField)) Then
                            newlinerow("dist") = CInt(Val(drw(argDistanceField)))
                        Else
                            newlinerow("dist") = 0
                        End If
                    Else
                        Try
                            newlinerow("dist") = CInt(MeasureDistanceLL2(arr))
                        Catch ex As Exception
                        End Try
                    End If
                    ' FillLineArray keeps only edges with a positive distance. A -1 therefore
                    ' blocks this direction, and a 0 distance also drops the edge.
                    If fromvalve = True Then
                        newlinerow("dist") = -1
                    End If
                    newlinerow("geometry") = drw("geometry")
                    newlinerow("gsid") = drw("fid")
                End If
                If doOneWaytoFrom Then
                    newlinerow = m_DSNetwork.Tables("network").Rows.Add()
                    cnt += 1
                    newlinerow("id") = cnt
                    newlinerow("fromnode") = tnode
                    newlinerow("tonode") = fnode
                    newlinerow("dist") = 0
                    If argDistanceField <> "" Then
                        If Not IsDBNull(drw(argDistanceField)) Then
                            newlinerow("dist") = CInt(Val(drw(argDistanceField)))
                        Else
                            newlinerow("dist") = 0
                        End If
                    Else
                        Try
                            newlinerow("dist") = CInt(MeasureDistanceLL2(arr))
                        Catch ex As Exception
                        End Try
                    End If
                    If tovalve = True Then
                        newlinerow("dist") = -1
                    End If
                    newlinerow("geometry") = drw("geometry")
                    newlinerow("gsid") = drw("fid")
                End If
            Next
            ' Each service line is stored with its first point as FX/FY and its last point as
            ' TX/TY. cnt restarts so service IDs count from 1.
            If argFileService <> "" Then
                Dim dssrv As New DataSet
                dssrv.ReadXml(argFileService, XmlReadMode.ReadSchema)
                cnt = 0
                With m_DSNetwork
                    Dim drwsrv As Object
                    Dim newsrvrow As DataRow
                    For Each drwsrv In dssrv.Tables(0).Rows
                        arr = Nothing
                        arr = ReadGeometry(drwsrv("geometry"))
                        startP = arr(0)
                        endP = arr(arr.Length - 1)
                        newsrvrow = .Tables(2).Rows.Add()
                        cnt += 1
                        newsrvrow("id") = cnt
                        If Not IsDBNull(drwsrv(argServiceField)) Then
                            newsrvrow("name") = drwsrv(argServiceField)
                        Else
                            newsrvrow("name") = ""
                        End If
                        newsrvrow("tx") = endP.X
                        newsrvrow("ty") = endP.Y
                        newsrvrow("fx") = startP.X
                        newsrvrow("fy") = startP.Y
                        newsrvrow("geometry") = drwsrv("geometry")
                        ' -1 marks a service that has not yet been tied to a network line.
                        newsrvrow("lineid") = -1
                    Next
                End With
                dssrv.Dispose()
                dssrv = Nothing
                ' The service dataset is disposed and a collection is forced once it has been
                ' copied.
                GC.Collect()
            End If
            Dim now As Date = Date.Now
            Dim snow As String = now.ToString

            ' The input dataset is returned with its added endpoint columns. The built network is
            ' reached through m_DSNetwork.
            Return argDsXML
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Friend Sub SetTolerance(argTolerance As String)
        ' Val reads the leading number, so "2.5" gives 2.5 and "abc" gives 0. With 0, only points
        ' at zero distance share a node.
        m_Tolerance = Val(argTolerance)

    End Sub
    Friend Sub SetPolylineWhere(argWhere As String)
        m_PolylineWhere = argWhere
    End Sub
    Friend Sub SetNodeWhere(argWhere As String)
        m_NodeWhere = argWhere
    End Sub

    ''' <summary>
    ''' Builds m_DSNetwork from a polyline table that needs wkt_geometry, ogc_fid and muid_g
    ''' columns, plus an optional nodes dataset of valve points. Floor, building and campus values
    ''' are passed to FindNodePoint, so endpoints that coincide but belong to different floors or
    ''' buildings can become separate nodes. The method returns the annotated input, or Nothing on
    ''' any error.
    ''' </summary>
    Friend Function CreateNetworkFromSQLite(argDsPLines As DataSet, argDsNodes As DataSet, srcPlines As String, srcNodes As String) As DataSet
        Dim fnode As Integer
        Dim tnode As Integer
        Dim cnt As Integer
        Dim buf As New clsToByteArray
        Dim startP As PNT2D
        Dim endP As PNT2D
        Dim fndf As Boolean
        Dim arr() As PNT2D
        Dim forder As String
        Dim retbuilding As String
        Dim retcampus As String
        Dim retfloor As String
        Dim dt As DataTable = argDsPLines.Tables(0)
        Dim hasCampus, hasFloor, hasBuilding, hasOneway, hasDist As Boolean
        CreateDSNetwork()
        ' A single sources row records the inputs and settings, so a saved network file carries
        ' how it was built.
        Dim rowsources As DataRow = m_DSNetwork.Tables("sources").Rows.Add()
        rowsources("polyline") = srcPlines
        rowsources("node") = srcNodes
        rowsources("filter") = m_NFilter
        rowsources("nodewhere") = m_NodeWhere
        rowsources("polylinewhere") = m_PolylineWhere
        rowsources("tolerance") = m_Tolerance.ToString
        m_GValveList = Nothing
        ' Without a nodes dataset the valve list stays Nothing, and every new node becomes type
        ' "node".
        If argDsNodes IsNot Nothing Then BuildGValveList2(argDsNodes)
        hasOneway = False
        hasDist = False
        hasFloor = False
        hasCampus = False
        hasBuilding = False
        hasFloor = DataTableColumnExists(dt, "floor")
        hasCampus = DataTableColumnExists(dt, "campus")
        hasBuilding = DataTableColumnExists(dt, "building")
        hasOneway = DataTableColumnExists(dt, "oneway")
        hasDist = DataTableColumnExists(dt, "_dist")
        If Not DataTableColumnExists(dt, "_fntype") Then
            dt.Columns.Add("_FNType", GetType(Integer))
        End If
        If Not DataTableColumnExists(dt, "_tntype") Then
            dt.Columns.Add("_TNType", GetType(Integer))
        End If
        If Not DataTableColumnExists(dt, "_fnID") Then
            dt.Columns.Add("_FNID", GetType(String))
        End If
        If Not DataTableColumnExists(dt, "_tnID") Then
            dt.Columns.Add("_TNID", GetType(String))
        End If
        Try
            Dim drw As Object
            Dim newlinerow As DataRow
            For Each drw In dt.Rows
                arr = Nothing
                ' Geometries whose WKT starts with "multi" are parsed by GeoListtoPolygon and all
                ' others by GeoListtoPolyline. Either way only the first and last points are used
                ' below.
                If drw("wkt_geometry").ToString().ToLower.StartsWith("multi") Then
                    arr = GeoListtoPolygon(drw("wkt_geometry"))
                Else
                    arr = GeoListtoPolyline(drw("wkt_geometry"))
                End If
                forder = ""
                If hasOneway = True Then
                    If Not IsDBNull(drw("oneway")) Then
                        forder = drw("oneway")
                        Select Case forder.ToUpper
                            Case "TF", "FT", "B", "X", "Y", "T", "F"
                            Case Else
                                forder = ""    'force to 2 way
                        End Select
                    End If
                End If
                startP = arr(0)
                endP = arr(arr.Length - 1)
                fndf = False
                Dim nodeID As String = ""
                Debug.WriteLine(drw("muid_g"))
                If hasBuilding = True Then
                    retbuilding = drw("building").ToString
                Else
                    retbuilding = ""
                End If
                If hasFloor = True Then
                    retfloor = drw("floor").ToString
                Else
                    retfloor = ""
                End If
                If hasCampus = True Then
                    retcampus = drw("campus").ToString
                Else
                    retcampus = ""

                End If
                fnode = FindNodePoint(startP, fndf, nodeID, retfloor, retbuilding, retcampus)

                If fndf = True Then
                    drw("_fntype") = 1
                Else
                    drw("_fntype") = 0
                End If
                drw("_fnid") = nodeID
                tnode = FindNodePoint(endP, fndf, nodeID, retfloor, retbuilding, retcampus)
                If fndf = True Then
                    drw("_tntype") = 1
                Else
                    drw("_tntype") = 0
                End If
                ' This method does not assign m_FileValve, so whatever value the field already
                ' holds decides whether the types are forced to 1.
                If m_FileValve = "" Then
                    drw("_tntype") = 1
                    drw("_fntype") = 1
                End If
                drw("_tnid") = nodeID
                Dim doOneWayfromto As Boolean = False
                Dim tovalve As Boolean = False

                If m_NFilter = "none" Or m_NFilter = "ft" Then
                    doOneWayfromto = True
                    If hasOneway = True Then
                        Select Case forder.ToUpper.Trim()
                            Case "FT", "Y", "F"
                                tovalve = True
                            Case Else
                                tovalve = False
                        End Select
                    End If
                End If
                Dim doOneWaytoFrom As Boolean = False
                Dim fromvalve As Boolean = False
                If m_NFilter = "none" Or m_NFilter = "tf" Then
                    doOneWaytoFrom = True
                    If hasOneway = True Then
                        Select Case forder.ToUpper.Trim()
                            Case "TF", "X", "T"
                                fromvalve = True
                            Case Else
                                fromvalve = False
                        End Select
                    End If
                End If
                If doOneWayfromto = True Then
                    newlinerow = m_DSNetwork.Tables("network").Rows.Add()
                    cnt += 1
                    newlinerow("id") = cnt
                    newlinerow("fromnode") = fnode
                    newlinerow("tonode") = tnode
                    newlinerow("dist") = 0
                    ' The measured length is overridden only by a positive _dist. A null or 0
                    ' keeps the measured length, while a _dist of 25 replaces it.
                    newlinerow("dist") = MeasureDistanceLL2(arr)
                    If hasDist Then
                        If Not IsDBNull(drw("_dist")) Then
                            If drw("_dist") > 0 Then newlinerow("dist") = drw("_dist")
                        End If
                    End If
                    ' As in CreateNetworkXML, -1 marks a direction that FillLineArray will not
                    ' load.
                    If fromvalve = True Then
                        newlinerow("dist") = -1
                    End If
                    newlinerow("muid_g") = drw("muid_g")
                    newlinerow("geometry") = (drw("wkt_geometry"))
                    newlinerow("ogc_fid") = drw("ogc_fid")
                    If DataTableColumnExists(dt, "name") Then
                        newlinerow("description") = drw("name").ToString
                    End If
                    If DataTableColumnExists(dt, "floor") Then
                        newlinerow("floor") = drw("floor").ToString
                    End If

                    If DataTableColumnExists(dt, "building") Then
                        newlinerow("building") = drw("building").ToString
                    End If

                    If DataTableColumnExists(dt, "campus") Then
                        newlinerow("campus") = drw("campus").ToString
                    End If

                End If
                If doOneWaytoFrom Then
                    newlinerow = m_DSNetwork.Tables("network").Rows.Add()
                    cnt += 1
                    newlinerow("id") = cnt
                    newlinerow("fromnode") = tnode
                    newlinerow("tonode") = fnode
                    newlinerow("dist") = 0
                    newlinerow("dist") = MeasureDistanceLL2(arr)
                    If hasDist = True Then
                        If Not IsDBNull(drw("_dist")) Then
                            If drw("_dist") > 0 Then newlinerow("dist") = drw("_dist")
                        End If
                    End If
                    If tovalve = True Then
                        newlinerow("dist") = -1
                    End If
                    newlinerow("muid_g") = drw("muid_g")
                    newlinerow("geometry") = (drw("wkt_geometry"))
                    newlinerow("ogc_fid") = drw("ogc_fid")
                    If DataTableColumnExists(dt, "name") Then
                        newlinerow("description") = drw("name").ToString
                    End If
                    If DataTableColumnExists(dt, "floor") Then
                        newlinerow("floor") = drw("floor").ToString
                    End If

                    If DataTableColumnExists(dt, "building") Then
                        newlinerow("building") = drw("building").ToString
                    End If

                    If DataTableColumnExists(dt, "campus") Then
                        newlinerow("campus") = drw("campus").ToString
                    End If


                End If
                ' Stop pauses execution under a debugger when either endpoint lookup returned -1.
                If newlinerow("tonode") = -1 Or newlinerow("fromnode") = -1 Then Stop
            Next
            Dim snow As String = Date.Now.ToString
            Return argDsPLines
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writing the schema lets FillLineArray's ReadXml with ReadSchema restore the column types. A
    ''' network must have been built or loaded first.
    ''' </summary>
    Friend Sub SaveDsNetwork(argfile As String)
        m_DSNetwork.WriteXml(argfile, XmlWriteMode.WriteSchema)
    End Sub
    ''' <summary>
    ''' Searches slots 1 to 5 of argNode1 for an edge to argNode2 and returns the first match's
    ''' geometry, or "" when none is found. It depends on FillLineArray having run.
    ''' </summary>
    Friend Function GetGeometryFromNodes(argNode1 As Integer, argNode2 As Integer) As String
        Dim i As Integer = 1
        For i = 1 To 5
            If m_LineArray(argNode1, i) = argNode2 Then
                Return (m_LineGeom(argNode1, i))
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Parses each edge's geometry with ReadGeometry and measures the point's distance to that
    ''' line. It keeps the closest edge, then returns whichever end of it is nearer the point. It
    ''' returns -1 when the table has no rows, and GetNodeX/GetNodeY need FillLineArray's arrays.
    ''' </summary>
    Friend Function FindNearestNode(argPnt As PNT2D) As Integer
        Dim dt As DataTable = m_DSNetwork.Tables("network")
        Dim dlist As Double
        Dim dmin As Double = 9999999999
        Dim fnodemin As Integer = -1
        Dim tnodemin As Integer = -1
        Dim buf As New clsToByteArray
        For Each row As DataRow In dt.Rows
            Dim geo As String = CStr(row.Item("geometry"))
            Dim arrW() As PNT2D = ReadGeometry(geo)

            dlist = DistancetoPLineLL(arrW, argPnt.X, argPnt.Y)
            If dlist < dmin Then
                fnodemin = row.Item("fromnode")
                tnodemin = row.Item("tonode")
                dmin = dlist
            End If
        Next
        If fnodemin <> -1 Then
            ' Both endpoint distances are scaled by the same factor, so only their order matters.
            ' A tie returns the to-node.
            dlist = GreatCircleDistance(GetNodeY(fnodemin), GetNodeX(fnodemin), argPnt.Y, argPnt.X, True, True) * 5280
            dmin = GreatCircleDistance(GetNodeY(tnodemin), GetNodeX(tnodemin), argPnt.Y, argPnt.X, True, True) * 5280
            If dlist < dmin Then
                Return fnodemin
            Else
                Return tnodemin
            End If

        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Returns the ID of the node at argPnt, creating a node if needed. isValve reports whether the
    ''' node is a feature, and retName receives its name. Floor, building and campus only matter
    ''' when several existing nodes lie within tolerance, and when choosing a valve for a new node.
    ''' Any error returns -1.
    ''' </summary>
    Private Function FindNodePoint(argPnt As PNT2D, ByRef isValve As Boolean, ByRef retName As String, Optional ByVal floor As String = "", Optional ByVal building As String = "", Optional ByVal campus As String = "") As Integer
        Dim distp As Double
        Try
            Dim dt As DataTable = m_DSNetwork.Tables("nodes")
            Dim marr = New List(Of GValve)
            For Each row As DataRow In dt.Rows
                ' Collects every existing node within tolerance, not just the nearest one.
                distp = GreatCircleDistance(row.Item("y"), row.Item("x"), argPnt.Y, argPnt.X, True, True) * 5280
                If distp <= m_Tolerance Then
                    Dim gval As GValve
                    gval.Campus = row.Item("campus")
                    gval.Building = row.Item("building")
                    gval.X = row.Item("x")
                    gval.y = row.Item("y")
                    gval.Floor = row.Item("floor")
                    gval.ID = row.Item("id")
                    gval.Desc = row.Item("name")
                    gval.Type = row.Item("type")
                    marr.Add(gval)
                End If
            Next
            isValve = False
            ' A single candidate is returned even if its floor, building or campus differs.
            If marr.Count = 1 Then
                If marr(0).Type.ToLower = "feature" Then
                    isValve = True
                Else
                    isValve = False
                End If
                retName = marr(0).Desc
                Return marr(0).ID
            ElseIf marr.Count > 1 Then
                For Each gv As GValve In marr
                    If gv.Floor = floor Then
                        If gv.Building = building Then
                            If gv.Campus = campus Then
                                If gv.Type.ToLower = "feature" Then
                                    isValve = True
                                Else
                                    isValve = False
                                End If
                                retName = gv.Desc
                                Return gv.ID
                            End If
                        End If
                    End If
                Next
            End If
            Dim newrow As DataRow = dt.Rows.Add()
            ' The ID equals the row count after the add, giving 1, 2, 3 and so on. This is the
            ' numbering FillLineArray uses as array indexes.
            newrow.Item("id") = dt.Rows.Count
            newrow.Item("x") = argPnt.X
            newrow.Item("y") = argPnt.Y
            newrow.Item("type") = ""
            newrow.Item("name") = ""
            newrow.Item("desc") = ""
            newrow.Item("floor") = floor
            newrow.Item("building") = building
            newrow.Item("campus") = campus

            If m_GValveList IsNot Nothing Then
                For Each gv As GValve In m_GValveList
                    distp = GreatCircleDistance(gv.y, gv.X, argPnt.Y, argPnt.X, True, True) * 5280
                    If distp <= m_Tolerance Then
                        ' A "stairs" floor, in any case, adopts the valve's floor, so stair
                        ' endpoints can attach to a valve on any floor. The changed value is also
                        ' what later valves in this loop are compared with.
                        If floor.ToLower = "stairs" Then floor = gv.Floor
                        If gv.Floor = floor Then
                            If gv.Campus.ToString = campus Then
                                If gv.Building.ToString = building Then
                                    newrow.Item("type") = "feature"
                                    newrow.Item("name") = gv.ID
                                    newrow.Item("desc") = gv.Desc
                                    newrow.Item("floor") = gv.Floor
                                    newrow.Item("campus") = gv.Campus
                                    newrow.Item("building") = gv.Building
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
            Else
                ' Only a missing list gives type "node". A list with no match leaves "", and
                ' FillLineArray treats any non-empty type as a valve.
                newrow.Item("type") = "node"
            End If
            ' The row is marked unchanged so it no longer shows as added.
            newrow.AcceptChanges()
            isValve = False
            If newrow("type") = "feature" Then isValve = True
            retName = newrow.Item("name")
            Return newrow.Item("id")
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Disposes any previous dataset and creates the four empty tables. Table and column lookups
    ''' elsewhere use lower-case names, which DataSet lookups match regardless of case.
    ''' </summary>
    Private Sub CreateDSNetwork()
        If m_DSNetwork IsNot Nothing Then
            m_DSNetwork.Dispose()
            m_DSNetwork = Nothing
        End If
        m_DSNetwork = New DataSet
        m_DSNetwork.Tables.Add("Network")
        m_DSNetwork.Tables.Add("Nodes")
        With m_DSNetwork.Tables("network")
            .Columns.Add("ID", GetType(Integer))
            .Columns.Add("FromNode", GetType(Integer))
            .Columns.Add("ToNode", GetType(Integer))
            .Columns.Add("Dist", GetType(Integer))
            .Columns.Add("OGC_FID", GetType(Integer))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Geometry", GetType(String))
            .Columns.Add("Floor", GetType(String))
            .Columns.Add("Building", GetType(String))
            .Columns.Add("Campus", GetType(String))
            .Columns.Add("muid_g", GetType(String))
        End With
        With m_DSNetwork.Tables("nodes")
            .Columns.Add("ID", GetType(Integer))
            .Columns.Add("X", GetType(Double))
            .Columns.Add("Y", GetType(Double))
            .Columns.Add("Type", GetType(String))
            .Columns.Add("Name", GetType(String))
            .Columns.Add("Desc", GetType(String))
            .Columns.Add("Floor", GetType(String))
            .Columns.Add("Building", GetType(String))
            .Columns.Add("Campus", GetType(String))
        End With
        m_DSNetwork.Tables.Add("services")
        With m_DSNetwork.Tables("services")
            .Columns.Add("ID", GetType(Integer))
            .Columns.Add("LineID", GetType(Integer))
            .Columns.Add("FX", GetType(Double))
            .Columns.Add("FY", GetType(Double))
            .Columns.Add("TX", GetType(Double))
            .Columns.Add("TY", GetType(Double))
            .Columns.Add("Type", GetType(String))
            .Columns.Add("Name", GetType(String))
            .Columns.Add("Geometry", GetType(String))
        End With
        m_DSNetwork.Tables.Add("sources")
        With m_DSNetwork.Tables("sources")
            .Columns.Add("polyline", GetType(String))
            .Columns.Add("node", GetType(String))
            .Columns.Add("service", GetType(String))
            .Columns.Add("filter", GetType(String))
            .Columns.Add("servicewhere", GetType(String))
            .Columns.Add("nodewhere", GetType(String))
            .Columns.Add("polylinewhere", GetType(String))
            .Columns.Add("tolerance", GetType(String))
        End With

    End Sub

    ''' <summary>
    ''' Returns the first node within tolerance and overwrites its type from isValve. A new node
    ''' gets no name, and retName is left unchanged in that case.
    ''' </summary>
    Private Function FindNodePoint2(argPnt As PNT2D, isValve As Boolean, ByRef retName As String) As Integer
        Dim distp As Double
        Try
            Dim dt As DataTable = m_DSNetwork.Tables("nodes")
            For Each row As DataRow In dt.Rows
                distp = GreatCircleDistance(row.Item("y"), row.Item("x"), argPnt.Y, argPnt.X, True, True) * 5280
                If distp <= m_Tolerance Then
                    If isValve = True Then
                        row.Item("type") = "feature"
                    Else
                        row.Item("type") = ""
                    End If
                    retName = row.Item("name")
                    Return row.Item("id")
                End If
            Next
            Dim newrow As DataRow = dt.Rows.Add()
            newrow.Item("id") = dt.Rows.Count
            newrow.Item("x") = argPnt.X
            newrow.Item("y") = argPnt.Y
            newrow.Item("type") = ""
            If isValve = True Then
                newrow.Item("type") = "feature"
            Else
                newrow.Item("type") = ""
            End If
            Return newrow.Item("id")
        Catch ex As Exception
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Returns True only when a zone is set and the node's point lies inside it according to
    ''' PointInPolygon2. A missing zone or an error gives False.
    ''' </summary>
    Friend Function CheckforFilterZone(argNodeID As Integer) As Boolean
        Try
            If m_FilterZone IsNot Nothing Then
                Dim spnt = m_Nodes(argNodeID)
                Return PointInPolygon2(m_FilterZone, spnt.X, spnt.Y)
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Floods outward from StartNode over the adjacency table and returns a state per node ID. The
    ''' states are -1 for not reached, 0 for reached but outside the filter zone (set only after the
    ''' flood), and 2 for reached or closed. With argValveIsolation, the flood stops at valve nodes
    ''' outside the filter zone and collects them in FNDValve. FIDList collects the edges walked.
    ''' </summary>
    Friend Function TraceNetwork(StartNode As Integer, StartNode2 As Integer, argValveIsolation As Boolean, argClosedNodes As String) As Integer()
        Dim cont As Boolean
        Dim fnode As Integer

        m_FIDList = Nothing
        m_FIDList = New List(Of Integer)
        m_FIDList.Clear()
        m_FndValve = Nothing
        m_FndValve = New List(Of Integer)
        ' Bounds run from 0 to m_Nodes.Length, one more than the node arrays, so every valid node
        ' ID has a slot.
        Dim Stat(m_Nodes.Length) As Integer
        For i As Integer = 0 To m_Nodes.Length
            Stat(i) = -1
            ' Closed nodes arrive as a pipe-delimited string such as "|5|9|". The pipes on both
            ' sides keep 5 from matching 15. A closed node starts as done, so the flood never
            ' passes through it.
            If argClosedNodes.Contains("|" & i.ToString & "|") Then
                Stat(i) = 2
            End If

        Next
        Stat(StartNode) = 0
        ' If the start node is a valve outside the zone, it is closed and the flood starts from
        ' StartNode2 instead. If StartNode2 is also such a valve, it is closed too and nothing is
        ' flooded.
        If argValveIsolation Then
            If m_NodesType(StartNode) = 1 And CheckforFilterZone(StartNode) = False Then
                m_FndValve.Add(StartNode)
                Stat(StartNode) = 2
                Stat(StartNode2) = 0
                If m_NodesType(StartNode2) = 1 And CheckforFilterZone(StartNode2) = False Then
                    m_FndValve.Add(StartNode2)
                    Stat(StartNode2) = 2
                End If
            End If
        End If
        cont = True
        ' Each pass marks every frontier node (0) as done (2) and pushes its neighbours onto the
        ' frontier. The loop ends after a pass that finds no frontier node.
        Do While cont = True
            cont = False
            For i As Integer = 0 To Stat.Length - 1
                If Stat(i) = 0 Then
                    Stat(i) = 2
                    cont = True
                    For j As Integer = 1 To 5
                        fnode = m_LineArray(i, j)

                        If fnode <> 0 Then
                            If Stat(fnode) <> 2 Then
                                Stat(fnode) = 0
                                ' An edge's FID is added each time the edge is walked. Edges into
                                ' nodes that are already done are added as well (see the Else
                                ' branch), so the list can repeat FIDs.
                                m_FIDList.Add(m_LineFID(i, j))
                                If argValveIsolation Then
                                    ' A valve reached here is recorded and marked done at once, so
                                    ' the flood does not continue past it.
                                    If m_NodesType(fnode) = 1 And CheckforFilterZone(fnode) = False Then
                                        If m_FndValve Is Nothing Then m_FndValve = New List(Of Integer)
                                        m_FndValve.Add(fnode)
                                        Stat(fnode) = 2
                                    End If
                                End If
                            Else
                                m_FIDList.Add(m_LineFID(i, j))

                            End If
                        End If
                    Next
                End If

            Next
        Loop
        ' Without isolation, reached nodes outside a set zone are turned back to 0. Example: a
        ' reached node whose point lies outside m_FilterZone returns 0, and one inside returns 2.
        If argValveIsolation = False Then
            If m_FilterZone IsNot Nothing Then
                For i As Integer = 0 To Stat.Length - 1
                    If Stat(i) = 2 Then
                        If CheckforFilterZone(i) = False Then Stat(i) = 0
                    End If
                Next
            End If

        End If
        Return Stat

    End Function
    ''' <summary>
    ''' These accessors index node arrays by node ID and assume FillLineArray has loaded them.
    ''' </summary>
    Friend Function GetNodeDesc(argIndex As Integer) As String
        Return m_NodesDesc(argIndex)
    End Function
    Friend Function GetNodeName(argIndex As Integer) As String
        Return m_NodesName(argIndex)
    End Function
    Friend Function GetNodeX(argIndex As Integer) As Double
        Return m_Nodes(argIndex).X

    End Function
    Friend Function GetNodeY(argIndex As Integer) As Double
        Return m_Nodes(argIndex).Y
    End Function
    ''' <summary>
    ''' Loads a network file written by SaveDsNetwork into m_DSNetwork, the node arrays and the
    ''' adjacency arrays. It returns False when the file does not exist.
    ''' </summary>
    Friend Function FillLineArray(argLayerFile As String) As Boolean
        Dim nfile As String = ""
        Dim gfile As String = ""
        Dim rowCnt As Integer
        Dim dt As DataTable
        Dim ncnt As Integer
        Dim dtstr As String
        Dim geoObj As Object

        geoObj = Nothing
        Dim usegeo As Boolean = False
        nfile = argLayerFile
        If File.Exists(argLayerFile) = False Then
            Return False
        End If
        Dim ds As New DataSet
        ds.ReadXml(nfile, XmlReadMode.ReadSchema)
        m_DSNetwork = ds
        If ds IsNot Nothing Then
            dt = ds.Tables("nodes")
            rowCnt = dt.Rows.Count
            ' The arrays are sized rowCnt + 1 so that IDs 1 to rowCnt, as assigned by
            ' FindNodePoint, index them directly.
            ReDim m_Nodes(rowCnt)
            ReDim m_NodesType(rowCnt)
            ReDim m_NodesName(rowCnt)
            ReDim m_NodesDesc(rowCnt)
            ncnt = 0
            For Each row As Object In dt.Rows
                Dim pnt As New PNT2D
                pnt.X = row("x")
                pnt.Y = row("y")
                m_Nodes(row("id")) = pnt
                ' Any non-empty type, including "node", counts as a valve (1). Only "" gives 0.
                If row("type") <> "" Then
                    m_NodesType(row("Id")) = 1
                Else
                    m_NodesType(row("id")) = 0
                End If
                If Not IsDBNull(row("name")) Then
                    m_NodesName(row("id")) = row("name")
                Else
                    m_NodesName(row("id")) = "UNK"
                End If
                If Not IsDBNull(row("desc")) Then
                    m_NodesDesc(row("id")) = row("desc")
                Else
                    m_NodesDesc(row("id")) = "UNK"
                End If

                ncnt += 1
            Next
            ' Loading resets the search arrays, so searches never see state from a previous
            ' network.
            ReDim m_Search(rowCnt)
            ReDim m_Dist(rowCnt)

            dt = ds.Tables("network")
            usegeo = True
            If dt IsNot Nothing Then
                ' Each adjacency array gets one row per node ID and columns 0 to 5. Only columns 1
                ' to 5 are used.
                ReDim m_LineArray(rowCnt, 5)
                ReDim m_LineDist(rowCnt, 5)
                ReDim m_LineDesc(rowCnt, 5)
                ReDim m_LineValve(rowCnt, 5)
                ReDim m_LineGeom(rowCnt, 5)
                ReDim m_LineFID(rowCnt, 5)
                For Each row As Object In dt.Rows
                    ' Only edges with a positive distance are loaded. Blocked directions (-1) and
                    ' zero-length edges are left out of the adjacency table.
                    If row("dist") > 0 Then
                        Dim fn As Integer = row("fromnode")
                        Dim tn As Integer = row("tonode")
                        Dim dst As Integer = row("dist")
                        Dim vValve As Integer = row("ogc_fid")
                        Dim vFid As Integer = row("ogc_fid")

                        If Not IsDBNull(row("description")) Then
                            dtstr = row("description")
                        Else
                            dtstr = ""
                        End If
                        If Not IsDBNull(row("geometry")) Then
                            geoObj = row("geometry")
                        Else
                            geoObj = ""
                        End If
                        ' Each edge takes the first empty slot of its from-node. A node with more
                        ' than five outgoing edges keeps the first five in row order, and the rest
                        ' are dropped.
                        For i As Integer = 1 To 5
                            If m_LineArray(fn, i) = 0 Then
                                m_LineArray(fn, i) = tn
                                m_LineDist(fn, i) = dst
                                m_LineDesc(fn, i) = dtstr
                                m_LineValve(fn, i) = vValve
                                m_LineFID(fn, i) = vFid
                                If usegeo = True Then
                                    If geoObj IsNot Nothing Then
                                        m_LineGeom(fn, i) = geoObj
                                    End If
                                End If

                                Exit For
                            End If

                        Next
                    End If
                Next
            End If
            Return True
        Else
            MsgBox("Could not connect to Network file. ", , "DalneRex XG")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Resumes the search after it reaches a dead end. It walks each expanded node except argCur,
    ''' relaxing the distances of that node's neighbours. It returns the first neighbour that is not
    ''' yet searched and has a positive distance, which is not necessarily the nearest one. It
    ''' returns 0 when no such node remains, and 0 ends the search.
    ''' </summary>
    Private Function GetNextNode(argCur As Integer) As Integer
        Dim fnode As Integer
        Dim shortest As Integer = 0
        For i As Integer = 0 To m_PrevNodeCnt - 1
            If m_PrevNode(i) <> argCur Then

                For j As Integer = 1 To 5
                    fnode = m_LineArray(m_PrevNode(i), j)
                    If fnode = 0 Then
                        Exit For
                    End If
                    If m_LineDist(m_PrevNode(i), j) <> -1 Then
                        If (m_Dist(m_PrevNode(i)) + m_LineDist(m_PrevNode(i), j)) < m_Dist(fnode) Then
                            m_Dist(fnode) = (m_Dist(m_PrevNode(i)) + m_LineDist(m_PrevNode(i), j))
                        End If
                        If m_Search(fnode) = False And m_Dist(fnode) > 0 Then
                            Return fnode
                        End If
                    End If
                Next
            End If
        Next

        Return 0
    End Function
    ''' <summary>
    ''' Computes distances outward from fromNode, then walks back from toNode to fromNode. retPath
    ''' receives "description|node|distance" strings, and the return value is the node points in
    ''' path order, target first. With argDist &gt; 0 it also records in m_PBuffer where paths cross
    ''' that distance.
    ''' </summary>
    Public Function FindShortestPath(ByRef retPath As String(), fromNode As Integer, toNode As Integer, Optional argDist As Double = 0)
        Dim stp As New PNT2D
        Dim srchnode As Integer
        Dim z As Boolean
        Dim ValveON As Boolean = False
        Dim minnode As Integer
        Dim i As Integer
        Dim snode As Integer
        Dim lonode As Integer
        Dim cont As Boolean
        Dim mindist As Integer = 999999999
        Dim dbugtimer As New Stopwatch
        cont = True
        m_PointsF = Nothing
        Dim found As Boolean = False
        Dim doIt As Boolean = True
        If doIt = True Then
            snode = fromNode
            lonode = toNode
            ' Repeating the last start node with no argDist keeps the previous m_Dist, m_Search
            ' and expanded-node list, so the search continues from where the last one stopped. Any
            ' other call starts fresh.
            If snode <> m_FromNode Or argDist > 0 Then
                ReDim m_Search(m_Nodes.Length)
                ReDim m_Dist(m_Nodes.Length)
                m_PrevNodeCnt = 0
            End If
            ReDim m_PBuffer(m_Nodes.Length)
            ReDim m_PBufferDist(m_Nodes.Length)
            ReDim m_PSelect(m_Nodes.Length)
            ReDim m_PSelectDist(m_Nodes.Length)
            m_FromNode = snode
            srchnode = snode
            m_Dist(snode) = 0

            m_Search(snode) = True
            Dim cdist As Integer = 0
            Debug.WriteLine(m_Dist.Length)
            dbugtimer.Start()
            ' Each pass expands srchnode and then moves to the neighbour whose distance it just
            ' lowered the most. When no neighbour changed, minnode is 0, and the next pass asks
            ' GetNextNode for a node to continue from.
            Do While cont
                If srchnode > 0 Then
                Else
                    srchnode = GetNextNode(lonode)
                End If
                If srchnode = 0 Then
                    Exit Do
                End If
                m_Search(srchnode) = True
                cdist = m_Dist(srchnode)
                mindist = 999999999
                minnode = 0
                found = False
                For k As Integer = 1 To 5
                    If m_LineArray(srchnode, k) = 0 Then
                        Exit For
                    End If
                    ' Edges back to the start node are skipped. Its distance of 0 would otherwise
                    ' read as unreached and be overwritten.
                    If m_LineArray(srchnode, k) > 0 And m_LineArray(srchnode, k) <> snode Then
                        If m_LineDist(srchnode, k) <> -1 Then
                            ' A neighbour is updated when it is still at 0 (unreached) or when
                            ' this route is shorter. Only updated neighbours compete for the next
                            ' node.
                            If m_Dist(m_LineArray(srchnode, k)) = 0 Or (m_LineDist(srchnode, k) + cdist) < m_Dist(m_LineArray(srchnode, k)) Then
                                m_Dist(m_LineArray(srchnode, k)) = (m_LineDist(srchnode, k) + cdist)
                                If argDist > 0 Then
                                    ' This branch fires when the edge crosses argDist. Example:
                                    ' with cdist 80, an edge of 40 and argDist 100, the new
                                    ' distance of 120 crosses it. The fraction is (100-80)/40 =
                                    ' 0.5, so the buffer point lies halfway along the straight
                                    ' segment. A later edge of the same node that does not cross
                                    ' clears this entry again.
                                    If cdist < argDist And m_Dist(m_LineArray(srchnode, k)) >= argDist Then

                                        Dim dx As Double = m_Nodes(m_LineArray(srchnode, k)).X - m_Nodes(srchnode).X
                                        Dim dy As Double = m_Nodes(m_LineArray(srchnode, k)).Y - m_Nodes(srchnode).Y
                                        m_PBuffer(m_LineArray(srchnode, k)) = Nothing
                                        m_PBuffer(srchnode).X = m_Nodes(srchnode).X + (dx * (argDist - cdist) / m_LineDist(srchnode, k))
                                        m_PBuffer(srchnode).Y = m_Nodes(srchnode).Y + (dy * (argDist - cdist) / m_LineDist(srchnode, k))
                                        m_PBufferDist(srchnode) = cdist
                                    Else
                                        m_PBuffer(srchnode) = Nothing
                                        m_PBufferDist(srchnode) = 0
                                    End If
                                End If
                                If m_Dist(m_LineArray(srchnode, k)) < mindist Then
                                    mindist = m_Dist(m_LineArray(srchnode, k))
                                    minnode = m_LineArray(srchnode, k)
                                End If
                            End If

                        End If
                    End If
                Next
                m_PrevNodeCnt += 1
                ReDim Preserve m_PrevNode(m_PrevNodeCnt - 1)
                m_PrevNode(m_PrevNodeCnt - 1) = srchnode
                srchnode = minnode
                ' When minnode is 0, this marks the unused slot 0 rather than a real node.
                m_Search(minnode) = True

                If z = True Then Stop
                If z = True Then Exit Do
            Loop
            Dim cnode As Integer
            Dim cdesc As String
            ' The backward walk starts at the target and records its own distance as the first
            ' path entry.
            cnode = lonode
            If cnode = lonode Then
                cont = True
                srchnode = lonode
                ReDim Preserve m_Path(0)
                ReDim Preserve m_PathDesc(0)
                m_Path(0) = lonode
                m_PathDesc(0) = "Start|" & lonode.ToString & "|" & m_Dist(lonode).ToString
                m_PathCnt = 1
                Do While cont = True
                    mindist = m_Dist(srchnode)
                    minnode = 0

                    For k As Integer = 1 To 5
                        ' If srchnode has an edge straight to the start, that edge is taken and
                        ' the walk ends, unless the start's edge back to srchnode is -1. This case
                        ' is needed because the start's distance of 0 fails the > 0 test below.
                        If m_LineArray(srchnode, k) = snode Then
                            ValveON = False
                            For p As Integer = 1 To 5
                                If m_LineArray(snode, p) = srchnode Then
                                    If m_LineDist(snode, p) = -1 Then
                                        ValveON = True

                                    End If

                                End If
                            Next
                            If ValveON = False Then
                                minnode = m_LineArray(srchnode, k)
                                mindist = m_Dist(m_LineArray(srchnode, k))
                                cdesc = m_LineDesc(srchnode, k)

                                Exit For
                            End If
                        Else
                            If m_LineArray(srchnode, k) = 0 Then
                                Exit For
                            Else


                                ' This chooses a reached neighbour n whose edge back to srchnode
                                ' is not blocked and where n's distance plus that edge's length is
                                ' at most mindist. Example: the target is at 150 and neighbour A
                                ' is at 100 with an A-to-target edge of 50, so 100 + 50 ≤ 150 and
                                ' A is chosen. Only nodes that srchnode itself has an edge to are
                                ' considered.
                                If m_Dist(m_LineArray(srchnode, k)) > 0 Then
                                    ValveON = False
                                    For p As Integer = 1 To 5
                                        If m_LineArray(m_LineArray(srchnode, k), p) = srchnode Then
                                            If m_LineDist(m_LineArray(srchnode, k), p) = -1 Then
                                                ValveON = True
                                            End If
                                        End If
                                    Next
                                    If ValveON = False Then
                                        If m_Dist(m_LineArray(srchnode, k)) < mindist Then
                                            For p As Integer = 1 To 5
                                                If m_LineArray(m_LineArray(srchnode, k), p) = srchnode Then
                                                    If m_LineDist(m_LineArray(srchnode, k), p) + m_Dist(m_LineArray(srchnode, k)) <= mindist Then
                                                        minnode = m_LineArray(srchnode, k)
                                                        mindist = m_Dist(m_LineArray(srchnode, k))
                                                        cdesc = m_LineDesc(srchnode, k)
                                                    End If
                                                End If
                                            Next


                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' With no candidate, the walk stops early, and the returned path ends at the
                    ' last node found instead of at the start.
                    If minnode > 0 Then
                        m_PathCnt += 1
                        ReDim Preserve m_Path(m_PathCnt - 1)
                        ReDim Preserve m_PathDesc(m_PathCnt - 1)
                        m_Path(m_PathCnt - 1) = minnode
                        m_PathDesc(m_PathCnt - 1) = cdesc & "|" & minnode.ToString & "|" & mindist.ToString
                        If minnode = snode Then
                            Exit Do
                        Else
                            srchnode = minnode
                        End If
                    Else
                        Exit Do
                    End If

                Loop
                dbugtimer.Stop()
                dbugtimer.Start()
                ' Node coordinates are copied in path order, so the first point is the target and
                ' the last point is the start when it was reached.
                ReDim m_PointsF(m_PathCnt - 1)
                For i = 0 To m_PathCnt - 1
                    stp.X = m_Nodes(m_Path(i)).X
                    stp.Y = m_Nodes(m_Path(i)).Y
                    m_PointsF(i) = stp
                Next
            End If
            dbugtimer.Stop()
        End If
        retPath = m_PathDesc
        Return m_PointsF
    End Function
    ''' <summary>
    ''' Runs the same distance search, buffer recording and backward walk as FindShortestPath, and
    ''' uses and updates the same shared fields. Calls to the two methods affect each other's reuse
    ''' of m_Dist and m_Search.
    ''' </summary>
    Public Function FindShortestPath_safe(ByRef retPath As String(), fromNode As Integer, toNode As Integer, Optional argDist As Double = 0)
        Dim stp As New PNT2D
        Dim srchnode As Integer
        Dim z As Boolean
        Dim ValveON As Boolean = False
        Dim minnode As Integer
        Dim i As Integer
        Dim snode As Integer
        Dim lonode As Integer
        Dim cont As Boolean
        Dim mindist As Integer = 999999999
        Dim dbugtimer As New Stopwatch
        cont = True
        m_PointsF = Nothing
        Dim found As Boolean = False
        Dim doIt As Boolean = True
        If doIt = True Then
            snode = fromNode
            lonode = toNode
            ' Reuse works as in FindShortestPath: a changed start node or a positive argDist
            ' clears the search state.
            If snode <> m_FromNode Or argDist > 0 Then
                ReDim m_Search(m_Nodes.Length)
                ReDim m_Dist(m_Nodes.Length)
                m_PrevNodeCnt = 0
            End If
            ReDim m_PBuffer(m_Nodes.Length)
            ReDim m_PBufferDist(m_Nodes.Length)
            ReDim m_PSelect(m_Nodes.Length)
            ReDim m_PSelectDist(m_Nodes.Length)
            m_FromNode = snode
            srchnode = snode
            m_Dist(snode) = 0

            m_Search(snode) = True
            Dim cdist As Integer = 0
            Debug.WriteLine(m_Dist.Length)
            dbugtimer.Start()
            Do While cont
                If srchnode > 0 Then
                Else
                    srchnode = GetNextNode(lonode)
                End If
                If srchnode = 0 Then
                    Exit Do
                End If
                m_Search(srchnode) = True
                cdist = m_Dist(srchnode)
                mindist = 999999999
                minnode = 0
                found = False
                For k As Integer = 1 To 5
                    If m_LineArray(srchnode, k) = 0 Then
                        Exit For
                    End If
                    ' Edges to the start node and blocked edges are skipped during expansion, for
                    ' the same reasons given in FindShortestPath.
                    If m_LineArray(srchnode, k) > 0 And m_LineArray(srchnode, k) <> snode Then
                        If m_LineDist(srchnode, k) <> -1 Then
                            If m_Dist(m_LineArray(srchnode, k)) = 0 Or (m_LineDist(srchnode, k) + cdist) < m_Dist(m_LineArray(srchnode, k)) Then
                                m_Dist(m_LineArray(srchnode, k)) = (m_LineDist(srchnode, k) + cdist)
                                If argDist > 0 Then
                                    If cdist < argDist And m_Dist(m_LineArray(srchnode, k)) >= argDist Then

                                        Dim dx As Double = m_Nodes(m_LineArray(srchnode, k)).X - m_Nodes(srchnode).X
                                        Dim dy As Double = m_Nodes(m_LineArray(srchnode, k)).Y - m_Nodes(srchnode).Y
                                        m_PBuffer(m_LineArray(srchnode, k)) = Nothing
                                        m_PBuffer(srchnode).X = m_Nodes(srchnode).X + (dx * (argDist - cdist) / m_LineDist(srchnode, k))
                                        m_PBuffer(srchnode).Y = m_Nodes(srchnode).Y + (dy * (argDist - cdist) / m_LineDist(srchnode, k))
                                        m_PBufferDist(srchnode) = cdist
                                    Else
                                        m_PBuffer(srchnode) = Nothing
                                        m_PBufferDist(srchnode) = 0
                                    End If
                                Else
                                End If
                                If m_Dist(m_LineArray(srchnode, k)) < mindist Then
                                    mindist = m_Dist(m_LineArray(srchnode, k))
                                    minnode = m_LineArray(srchnode, k)
                                End If
                            End If

                        End If
                    End If
                Next
                m_PrevNodeCnt += 1
                ReDim Preserve m_PrevNode(m_PrevNodeCnt - 1)
                m_PrevNode(m_PrevNodeCnt - 1) = srchnode
                srchnode = minnode
                m_Search(minnode) = True

                If z = True Then Exit Do
            Loop
            Dim cnode As Integer
            Dim cdesc As String
            cnode = lonode
            ' The backward walk takes the first unblocked direct edge to the start. Failing that,
            ' it takes the predecessor whose distance plus its edge to the current node does not
            ' exceed the current node's distance.
            If cnode = lonode Then
                cont = True
                srchnode = lonode
                ReDim Preserve m_Path(0)
                ReDim Preserve m_PathDesc(0)
                m_Path(0) = lonode
                m_PathDesc(0) = "Start|" & lonode.ToString & "|" & m_Dist(lonode).ToString
                m_PathCnt = 1
                Do While cont = True
                    mindist = m_Dist(srchnode)
                    minnode = 0

                    For k As Integer = 1 To 5
                        If m_LineArray(srchnode, k) = snode Then
                            ValveON = False
                            For p As Integer = 1 To 5
                                If m_LineArray(snode, p) = srchnode Then
                                    If m_LineDist(snode, p) = -1 Then
                                        ValveON = True

                                    End If

                                End If
                            Next
                            If ValveON = False Then
                                minnode = m_LineArray(srchnode, k)
                                mindist = m_Dist(m_LineArray(srchnode, k))
                                cdesc = m_LineDesc(srchnode, k)

                                Exit For
                            End If
                        Else
                            If m_LineArray(srchnode, k) = 0 Then
                                Exit For
                            Else


                                If m_Dist(m_LineArray(srchnode, k)) > 0 Then
                                    ValveON = False
                                    For p As Integer = 1 To 5
                                        If m_LineArray(m_LineArray(srchnode, k), p) = srchnode Then
                                            If m_LineDist(m_LineArray(srchnode, k), p) = -1 Then
                                                ValveON = True
                                            End If
                                        End If
                                    Next
                                    If ValveON = False Then
                                        If m_Dist(m_LineArray(srchnode, k)) < mindist Then
                                            For p As Integer = 1 To 5
                                                If m_LineArray(m_LineArray(srchnode, k), p) = srchnode Then
                                                    If m_LineDist(m_LineArray(srchnode, k), p) + m_Dist(m_LineArray(srchnode, k)) <= mindist Then
                                                        minnode = m_LineArray(srchnode, k)
                                                        mindist = m_Dist(m_LineArray(srchnode, k))
                                                        cdesc = m_LineDesc(srchnode, k)
                                                    End If
                                                End If
                                            Next


                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If minnode > 0 Then
                        m_PathCnt += 1
                        ReDim Preserve m_Path(m_PathCnt - 1)
                        ReDim Preserve m_PathDesc(m_PathCnt - 1)
                        m_Path(m_PathCnt - 1) = minnode
                        m_PathDesc(m_PathCnt - 1) = cdesc & "|" & minnode.ToString & "|" & mindist.ToString
                        If minnode = snode Then
                            Exit Do
                        Else
                            srchnode = minnode
                        End If
                    Else
                        Exit Do
                    End If

                Loop
                dbugtimer.Stop()
                dbugtimer.Start()
                ' As in FindShortestPath, the points run from the target back to the start.
                ReDim m_PointsF(m_PathCnt - 1)
                For i = 0 To m_PathCnt - 1
                    stp.X = m_Nodes(m_Path(i)).X
                    stp.Y = m_Nodes(m_Path(i)).Y
                    m_PointsF(i) = stp
                Next
            End If
            dbugtimer.Stop()
        End If
        retPath = m_PathDesc
        Return m_PointsF
    End Function

End Class
