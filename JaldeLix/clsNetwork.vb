' Builds a directed line network from a table of XML line geometries, saves it, reloads it into
' fixed-width adjacency arrays, and then traces connectivity and finds paths over those arrays.
' CreateNetworkXML merges line end points that lie within a small great-circle distance into
' shared numbered nodes and can tag them from a valve file. It writes one or two directed rows per
' line into the in-memory Network, Nodes and services tables, which SaveDsNetwork writes out.
' FillLineArray reads a saved file back, replaces that dataset, and fills the node and per-node
' edge arrays keyed by node ID, so TraceNetwork, FindShortestPath, FindNearestNode and the node
' getters need it to run first. FindShortestPath keeps its distance and visit arrays between calls
' and reuses them when called again from the same start node with no buffer distance.
Imports System.Xml

Public Class clsNetwork

    'Network Data and variables
    Private m_DSNetwork As DataSet = Nothing
    Private m_File As String = ""
    Private m_FileValve As String = ""
    Private m_LineArrayValid As Boolean = False
    ''' <summary>
    ''' Adjacency table filled by FillLineArray. The row is the from-node ID, and columns 1 to 5
    ''' hold the to-node IDs of up to five outgoing lines. Column 0 is unused, and a 0 entry marks
    ''' an empty slot, so scans stop at the first 0. Node IDs start at 1, which keeps 0 free as that
    ''' marker.
    ''' </summary>
    Private m_LineArray(0, 0) As Integer      'From node, line vertex,  To node
    ''' <summary>
    ''' Same layout as m_LineArray. A value of -1 marks a direction closed by a one-way code.
    ''' FindShortestPath and GetNextNode skip such slots, while TraceNetwork ignores distances and
    ''' still follows them.
    ''' </summary>
    Private m_LineDist(5, 0) As Integer       'From node, line vertex, Distance
    Private m_LineDesc(5, 0) As String        'From node, line vertex, core description
    Private m_LineGeom(5, 0) As Object        'From node, line vertex, geomtry
    Private m_LineValve(5, 0) As Integer      'From node, line vertex, State (1 closed, 0 open)
    ''' <summary>
    ''' Same layout; holds each line's gsid value, which TraceNetwork collects into FIDList.
    ''' FillLineArray stores the same gsid into m_LineValve as well.
    ''' </summary>
    Private m_LineFID(5, 0) As Integer        'From node, line vertex, id/fid
    ''' <summary>
    ''' Set through SetNetworkFilter and read by CreateNetworkXML. "none" stores both directions of
    ''' each line, "ft" stores only from-to, "tf" stores only to-from, and any other value stores
    ''' neither.
    ''' </summary>
    Private m_NFilter As String = "none"      'tf, ft, t, f, x, y, none
    Private m_FilterZone As PNT2D() = Nothing  'Filter Zone    
    ''' <summary>
    ''' Per node ID, whether FindShortestPath has expanded the node; kept between calls from the
    ''' same start node.
    ''' </summary>
    Private m_Search() As Boolean         ' array to store the vertex has been search
    ''' <summary>
    ''' Running path distance per node ID in FindShortestPath. A value of 0 means not reached yet,
    ''' except at the start node, so a node whose total distance is 0 looks unreached.
    ''' </summary>
    Private m_Dist() As Integer           ' array to store distance
    Private m_GValveList As New List(Of GValve)
    Private m_Nodes() As PNT2D
    ''' <summary>
    ''' 1 when the node's type text in the saved file is not empty (FindNodePoint writes "valve" or
    ''' empty text there), else 0. During valve isolation, TraceNetwork stops at type 1 nodes.
    ''' </summary>
    Private m_NodesType() As Integer      'node type, 1-valve
    Private m_NodesName() As String       'node name, if valve
    Private m_FIDList As List(Of Integer)

    ''' <summary>
    ''' Valve nodes where TraceNetwork stopped during valve isolation, in the order they were found.
    ''' </summary>
    Private m_FndValve As List(Of Integer)

    'Trace Node Data
    Private m_StartNode1 As Integer
    Private m_StartNode2 As Integer
    Private m_StartPts() As PNT2D
    Private m_StartGeom() As PNT2D       'Start Line geometry vertices Array.
    Private m_StartPnt As PNT2D
    ''' <summary>
    ''' Node IDs of the last path from FindShortestPath, listed from the end node back to the start
    ''' node. m_PathDesc holds the matching "description|node|distance" text, and m_PathCnt holds
    ''' the count of both.
    ''' </summary>
    Private m_Path() As Integer
    Private m_PathDesc() As String
    Private m_PathCnt As Integer  '=0

    '---Breadth first variables
    Private m_FromX As Double
    Private m_FromY As Double
    Private m_ToX As Double
    Private m_ToY As Double
    Private m_PointsF() As PNT2D
    ''' <summary>
    ''' Nodes expanded by FindShortestPath, in expansion order; GetNextNode scans them to choose
    ''' where the search resumes.
    ''' </summary>
    Private m_PrevNode() As Integer
    Private m_PrevNodeCnt As Integer
    Private m_GeoCodeDB As String

    ''' <summary>
    ''' Start node of the last search. A new call with the same start and no buffer distance reuses
    ''' m_Dist and m_Search instead of clearing them.
    ''' </summary>
    Private m_FromNode As Integer

    ' Variables use for Buffer Select
    Private m_PBufferDist() As Integer ' buffer distance in Bufffer selection 
    ''' <summary>
    ''' Per node ID, the point where the buffer distance falls along a line leaving that node;
    ''' m_PBufferDist holds that node's own distance.
    ''' </summary>
    Private m_PBuffer() As PointF
    Private m_PSelect() As PointF
    Private m_PSelectDist() As Integer   'Buffer distance in select
    ''' <summary>
    ''' Returns the buffer array from the last FindShortestPath call. Entries never set keep the
    ''' default point (0,0).
    ''' </summary>
    Public ReadOnly Property GetBuffer As PointF()
        Get
            Return m_PBuffer
        End Get
    End Property


    ''' <summary>
    ''' Distance array from the last FindShortestPath run, indexed by node ID.
    ''' </summary>
    Public ReadOnly Property GetDist As Integer()
        Get
            Return m_Dist
        End Get
    End Property
    ''' <summary>
    ''' The length includes the unused slot 0, so a network with 10 nodes gives 11.
    ''' </summary>
    Friend Function GetNodesCnt() As Integer
        Return m_Nodes.Length
    End Function
    ''' <summary>
    ''' Polygon used by CheckforFilterZone. Nothing turns the zone test off, so every node then
    ''' counts as outside.
    ''' </summary>
    Friend Sub SetFilterZone(argPnts() As PNT2D)
        m_FilterZone = argPnts
    End Sub

    ''' <summary>
    ''' Stored in lower case because CreateNetworkXML compares it with lower-case values; it must be
    ''' set before that call to take effect.
    ''' </summary>
    Friend Sub SetNetworkFilter(argFilter As String)
        m_NFilter = argFilter.ToLower
    End Sub
    ''' <summary>
    ''' Valve nodes recorded by the last TraceNetwork call; Nothing before any trace.
    ''' </summary>
    Public ReadOnly Property FNDValve As List(Of Integer)
        Get
            Return m_FndValve
        End Get
    End Property

    ''' <summary>
    ''' Line gsid values gathered by the last TraceNetwork call. Every stored line leaving an
    ''' expanded node adds its value, so a line stored in both directions can appear twice.
    ''' </summary>
    Public ReadOnly Property FIDList As List(Of Integer)
        Get
            Return m_FIDList
        End Get
    End Property

    Private Sub BuildGValveList(argField As String)
        ' Reads the valve file's first table. The ID comes from argField, or "UNK" when it is
        ' null, and the coordinates come from x1 and y1. Any error is passed on to the caller.
        Try
            Dim ds As New DataSet
            ds.ReadXml(m_FileValve, XmlReadMode.ReadSchema)
            m_GValveList = Nothing
            m_GValveList = New List(Of GValve)
            Dim tbl As DataTable = ds.Tables(0)
            Dim row As Object
            For Each row In tbl.Rows
                Dim v As GValve
                If Not IsDBNull(row(argField)) Then
                    v.ID = row(argField)
                Else
                    v.ID = "UNK"
                End If
                v.X = row("x1")
                v.y = row("y1")
                v.Type = ""
                m_GValveList.Add(v)
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Parses a geometry XML string into points by scanning every element. An X element's text is
    ''' held until the next Y element, which appends one point, so each vertex must list X before Y.
    ''' CDbl reads the text with the current culture. Returns Nothing when no Y element appears;
    ''' CreateNetworkXML's outer handler then turns the failed indexing into a Nothing result.
    ''' </summary>
    Friend Function ReadGeometry(argGeo As String) As PNT2D()
        Dim x As String = ""
        Dim y As String = ""
        Dim i, cnt As Integer
        Dim geom() As PNT2D = Nothing

        Dim reader As New XmlTextReader(New IO.MemoryStream(StrToByteArray(argGeo)))
        ' Stops the reader from resolving external resources referenced by the text.
        reader.XmlResolver = Nothing
        cnt = 0
        Do While reader.Read()
            If reader.Name = "X" Then
                x = reader.ReadString
            ElseIf reader.Name = "Y" Then
                y = reader.ReadString
                ' ReDim Preserve copies the array on each vertex, so parsing n vertices copies it
                ' n times.
                ReDim Preserve geom(cnt)
                cnt = cnt + 1
                geom(cnt - 1).X = CDbl(x)
                geom(cnt - 1).Y = CDbl(y)
                x = 0
                y = 0
            End If
        Loop
        Return geom
    End Function
    ''' <summary>
    ''' Rebuilds m_DSNetwork from the lines in table 0 of argDsXML; each line needs a "geometry" XML
    ''' string and a "fid". Each line gets from and to node IDs through FindNodePoint, and the input
    ''' row gains _FNType, _TNType, _FNID and _TNID with the node types and valve names. Returns
    ''' argDsXML itself with those changes, or Nothing if the valve file or any row fails. The built
    ''' network stays in m_DSNetwork for SaveDsNetwork.
    ''' </summary>
    Friend Function CreateNetworkXML(argDsXML As DataSet, Optional argDistanceField As String = "",
                                     Optional argFileValve As String = "",
                                     Optional argValveField As String = "",
                                     Optional argFileService As String = "",
                                     Optional argServiceField As String = "") As DataSet

        Dim lDbUtil As New clsToByteArray
        Dim ds As DataSet
        Dim dT0 As DataTable
        Dim irow As DataRow
        Dim row As Object


        dT0 = argDsXML.Tables(0)
        Dim iTp As Integer
        CreateDSNetwork()
        m_FileValve = argFileValve
        ' Cleared so that FindNodePoint marks every new node as a valve, unless a valve file
        ' exists and loads below.
        m_GValveList = Nothing

        Dim oneway As String
        Dim doOneWayfromto As Boolean
        Dim tovalve As Boolean
        Dim geo() As PNT2D
        Dim pt0 As PNT2D
        Dim pt1 As PNT2D
        Dim fn As Integer
        Dim tn As Integer
        Dim doOneWaytoFrom As Boolean
        Dim onewayField As Boolean
        Dim dt As String

        Dim Cnt As Integer
        ' A missing valve file is skipped without error; a file that exists but cannot be read
        ' ends the build with Nothing.
        If System.IO.File.Exists(m_FileValve) Then
            Try
                BuildGValveList(argValveField)
            Catch ex As Exception
                Return Nothing
            End Try
        End If
        onewayField = False
        onewayField = DataTableColumnExists(dT0, "oneway")
        ' Columns are added only when missing, so a second build on the same table does not fail
        ' on duplicates. Later code reaches them in lower case, which DataRow name lookup accepts
        ' when no other column differs only by case.
        If Not DataTableColumnExists(dT0, "_fntype") Then dT0.Columns.Add("_FNType", GetType(Integer))
        If Not DataTableColumnExists(dT0, "_tntype") Then dT0.Columns.Add("_TNType", GetType(Integer))
        If Not DataTableColumnExists(dT0, "_fnID") Then dT0.Columns.Add("_FNID", GetType(String))
        If Not DataTableColumnExists(dT0, "_tnID") Then dT0.Columns.Add("_TNID", GetType(String))

        ' Blanks three settings in the first row of table 1. argDsXML must therefore carry that
        ' table, with at least one row and these columns, or the call throws here, outside the
        ' Try.
        argDsXML.Tables(1).Rows(0).Item("workflowid") = ""
        argDsXML.Tables(1).Rows(0).Item("connectionstring") = ""
        argDsXML.Tables(1).Rows(0).Item("table") = ""
        Try
            For Each row In dT0.Rows
                geo = Nothing
                geo = ReadGeometry(row("geometry"))
                oneway = ""
                If onewayField Then
                    If Not IsDBNull(row("oneway")) Then
                        oneway = row("oneway")
                        ' Only these codes are kept; anything else, including null, counts as no
                        ' one-way restriction. "B" passes this check but matches neither direction
                        ' below, so it leaves both directions open.
                        Select Case oneway.ToUpper
                            Case "TF", "FT", "B", "X", "Y", "T", "F"
                            Case Else
                                oneway = ""
                        End Select
                    End If
                End If
                'Set beginning and end of node.  
                'Check for existing node and if not there add nodes
                pt0 = geo(0)
                ' The first and last vertices become the line's from and to nodes; inner vertices
                ' only shape the stored geometry.
                pt1 = geo(geo.Length - 1)
                Dim isValve As Boolean = False
                Dim fnForVal As String = ""
                ' isValve and fnForVal are ByRef and overwritten by each call, so the from-node
                ' values are copied into the row before the to-node lookup reuses them.
                fn = FindNodePoint(pt0, isValve, fnForVal)
                If isValve Then
                    row("_fntype") = 1
                Else
                    row("_fntype") = 0
                End If
                row("_fnid") = fnForVal
                tn = FindNodePoint(pt1, isValve, fnForVal)
                If isValve Then
                    row("_tntype") = 1
                Else
                    row("_tntype") = 0
                End If
                'set default for all that are not valves
                If m_FileValve = "" Then
                    ' Without a valve file name both ends are marked 1. This matches
                    ' FindNodePoint, which tags each new node as a valve when no valve list is
                    ' loaded.
                    row("_tntype") = 1
                    row("_fntype") = 1
                End If
                ' _TNID is written after the override above and still holds the name returned by
                ' the to-node lookup.
                row("_tnid") = fnForVal

                doOneWayfromto = False
                tovalve = False
                'multigraph values
                If m_NFilter = "none" Or m_NFilter = "ft" Then
                    ' From-to direction. With a oneway column, the codes FT, Y and F set tovalve,
                    ' which later closes the reverse to-from row with distance -1.
                    doOneWayfromto = True
                    If onewayField Then
                        Select Case oneway.ToUpper.Trim
                            Case "FT", "Y", "F"
                                tovalve = True
                            Case Else
                                tovalve = False
                        End Select
                    End If
                End If
                doOneWaytoFrom = False
                Dim fromvalve As Boolean = False
                ' end node if os the staring node is set if the ontrace radio button is selected in the Mapper form
                If m_NFilter = "none" Or m_NFilter = "tf" Then
                    ' To-from direction. The codes TF, X and T set fromvalve, which closes the
                    ' from-to row. Under an "ft" or "tf" filter only one row is stored, and the
                    ' flag computed there targets the row that was skipped, so one-way codes
                    ' change nothing.
                    doOneWaytoFrom = True
                    If onewayField Then
                        Select Case oneway.ToUpper.Trim
                            Case "TF", "X", "T"
                                fromvalve = True
                            Case Else
                                fromvalve = False
                        End Select
                    End If
                End If

                ' Example: with filter "none" and oneway "FT", the from-to row keeps its length
                ' and the to-from row gets -1, so FindShortestPath can only travel from fn to tn.
                If doOneWayfromto Then
                    irow = m_DSNetwork.Tables("network").Rows.Add()
                    iTp += 1
                    irow("id") = iTp
                    irow("fromnode") = fn
                    irow("tonode") = tn
                    irow("dist") = 0

                    ' A named distance column takes priority. Val reads the leading number and
                    ' CInt rounds it, so "12.6 ft" gives 13, and null gives 0.
                    If argDistanceField <> "" Then
                        If Not IsDBNull(row(argDistanceField)) Then
                            irow("dist") = CInt(Val(row(argDistanceField)))
                        Else
                            irow("dist") = 0
                        End If
                    Else

                        Try
                            ' Otherwise the length comes from the geometry; if MeasureDistanceLL2
                            ' or the conversion throws, the row keeps distance 0.
                            irow("dist") = CInt(MeasureDistanceLL2(geo))
                        Catch ex As Exception
                        End Try
                    End If
                    ' A closed direction always ends at -1, even when a distance column supplied a
                    ' value.
                    If fromvalve Then
                        irow("dist") = -1
                    End If
                    irow("geometry") = row("geometry")
                    irow("gsid") = row("fid")
                End If  'End If FRom to

                ' Same as above with the ends swapped. Both rows carry the line's fid as gsid.
                If doOneWaytoFrom Then
                    irow = m_DSNetwork.Tables("network").Rows.Add()
                    iTp += 1
                    irow("id") = iTp
                    irow("fromnode") = tn
                    irow("tonode") = fn
                    irow("dist") = 0

                    If argDistanceField <> "" Then
                        If Not IsDBNull(row(argDistanceField)) Then
                            irow("dist") = CInt(Val(row(argDistanceField)))
                        Else
                            irow("dist") = 0
                        End If
                    Else

                        Try
                            irow("dist") = CInt(MeasureDistanceLL2(geo))
                        Catch ex As Exception
                        End Try
                    End If
                    If tovalve Then
                        irow("dist") = -1
                    End If
                    irow("geometry") = row("geometry")
                    irow("gsid") = row("fid")
                End If

            Next
            'Add Services
            If argFileService <> "" Then
                ' Service lines come from a separate file. Only their end points, geometry and a
                ' name from argServiceField (or "" when null) are kept.
                Dim dsS As New DataSet
                dsS.ReadXml(argFileService, XmlReadMode.ReadSchema)
                Dim row0 As Object

                Dim dsxA As DataSet = m_DSNetwork
                ' Service IDs restart at 1, independent of the network row IDs.
                iTp = 0
                For Each row0 In dsS.Tables(0).Rows
                    geo = Nothing
                    geo = ReadGeometry(row0("geometry"))

                    pt0 = geo(0)
                    pt1 = geo(geo.Length - 1)

                    ' Table index 2 is the services table because CreateDSNetwork adds it third.
                    irow = dsxA.Tables(2).Rows.Add()
                    iTp += 1
                    irow("id") = iTp
                    If Not IsDBNull(row0(argServiceField)) Then
                        irow("name") = row0(argServiceField)
                    Else
                        irow("name") = ""
                    End If


                    irow("tx") = pt1.X
                    irow("ty") = pt1.Y
                    irow("fx") = pt0.X
                    irow("fy") = pt0.Y
                    irow("geometry") = row0("geometry")
                    ' Every service row gets LineID -1; no code in this class changes it
                    ' afterwards.
                    irow("lineid") = -1
                Next
                dsS.Dispose()
                dsS = Nothing
                GC.Collect()
            End If

            dt = Date.Now.ToString

            ' The input dataset is returned, not m_DSNetwork, so the network itself is kept only
            ' through SaveDsNetwork.
            ds = argDsXML
        Catch ex As Exception
            ds = Nothing

        End Try

        Return ds
    End Function
    ''' <summary>
    ''' Saves Network to XML format
    ''' </summary>
    ''' <param name="argfile">File name</param>
    ''' <remarks></remarks>
    Friend Sub SaveDsNetwork(argfile As String)
        ' Appends "_network.gse.xml.nwk" to the name. Because FillLineArray adds ".nwk", reloading
        ' this file needs argLayerFile to be the same name plus "_network.gse.xml". Writing the
        ' schema lets column types come back on reload.
        m_DSNetwork.WriteXml(argfile + "_network.gse.xml.nwk", XmlWriteMode.WriteSchema)

    End Sub

    ''' <summary>
    ''' Returns the geometry of the first stored line from argNode1 whose to-node is argNode2, or ""
    ''' when none of the five slots match. Only lines stored in that direction are found, and both
    ''' IDs must lie within the arrays FillLineArray sized.
    ''' </summary>
    Friend Function GetGeometryFromNodes(argNode1 As Integer, argNode2 As Integer) As String
        Dim v As Integer
        For v = 1 To 5
            If m_LineArray(argNode1, v) = argNode2 Then
                Return m_LineGeom(argNode1, v)
            End If
        Next
        Return ""
    End Function
    ''' <summary>
    ''' Finds the nearest node based on perpendicular line to the the network line
    ''' </summary>
    ''' <param name="argPnt">single grid structure points</param>
    ''' <returns>The nearest node along the line</returns>
    ''' <remarks>This approach tends to pick nodes that are generally perpendicular to the service 
    ''' route which in some instances is applicable.  Much different that picking the nearest node 
    ''' corner to the service location.</remarks>
    Friend Function FindNearestNode(argPnt As PNT2D) As Integer
        ' Parses every network row's geometry on each call, so cost grows with the line count.
        ' Rows are stored once per direction, so each line is usually tested twice.
        Dim tb As DataTable = m_DSNetwork.Tables("network")
        Dim iLn As DataRow
        Dim iDist0 As Double = 9999999999
        Dim iDist As Double
        Dim fn As Integer = -1
        Dim tn As Integer = -1
        Dim geoArr() As PNT2D
        Dim lDbUtil As New clsToByteArray
        Dim geoStr As String

        For Each iLn In tb.Rows
            geoStr = iLn("geometry")

            geoArr = ReadGeometry(geoStr)
            'Get the distance to each node
            iDist = DistancetoPLineLL(geoArr, argPnt.X, argPnt.Y)
            ' Strict less-than keeps the first line found at the smallest distance.
            If iDist < iDist0 Then
                fn = iLn("fromnode")
                tn = iLn("tonode")
                iDist0 = iDist
            End If
        Next
        ' Picks whichever end of the closest line is nearer to the point by great-circle distance,
        ' using m_Nodes from FillLineArray; a tie returns the to-node. -1 means no line came
        ' closer than the starting bound of 9999999999, as with an empty table.
        If fn <> -1 Then
            iDist = GreatCircleDistance(GetNodeY(fn), GetNodeX(fn), argPnt.Y, argPnt.X, True, True)
            iDist = iDist * 5280
            iDist0 = GreatCircleDistance(GetNodeY(tn), GetNodeX(tn), argPnt.Y, argPnt.X, True, True)
            iDist0 = iDist0 * 5280
            If iDist < iDist0 Then
                Return fn
            Else
                Return tn
            End If
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Returns the ID of the first existing node whose great-circle distance to argPnt, times 5280,
    ''' is below 1, and reports its valve flag and name through the ByRef arguments. Otherwise it
    ''' adds a node, tags it with the first loaded valve that passes the same test, and returns the
    ''' new ID. Each lookup scans every node, so n end points need on the order of n squared checks.
    ''' Any exception gives -1.
    ''' </summary>
    Private Function FindNodePoint(argPnt As PNT2D, ByRef isValve As Boolean, ByRef retName As String) As Integer
        Dim tb As DataTable
        Dim inRow As DataRow
        Dim iDist As Double
        Try
            tb = m_DSNetwork.Tables("nodes")

            For Each inRow In tb.Rows
                iDist = GreatCircleDistance(inRow("y"), inRow("x"), argPnt.Y, argPnt.X, True, True)
                iDist = iDist * 5280
                If iDist < 1 Then
                    isValve = False
                    If inRow("type") = "valve" Then isValve = True
                    retName = inRow("name")
                    Return inRow("id")
                End If
            Next

            inRow = tb.Rows.Add()
            ' IDs are the row count after the add, so they run 1, 2, 3 in creation order and 0
            ' never names a node.
            inRow("id") = tb.Rows.Count
            inRow("x") = argPnt.X
            inRow("y") = argPnt.Y
            inRow("type") = ""
            inRow("name") = ""
            If m_GValveList IsNot Nothing Then
                For Each gv In m_GValveList
                    iDist = GreatCircleDistance(gv.y, gv.X, argPnt.Y, argPnt.X, True, True)
                    iDist = iDist * 5280
                    If iDist < 1 Then
                        inRow("type") = "valve"
                        inRow("name") = gv.ID
                        Exit For
                    End If
                Next
            Else
                ' With no valve list loaded, every new node is a valve with an empty name.
                inRow("type") = "valve"
            End If
            ' AcceptChanges only marks the row unchanged; Rows.Add has already put it in the
            ' table.
            inRow.AcceptChanges()
            isValve = False
            If inRow("type") = "valve" Then isValve = True
            retName = inRow("name")
            Return inRow("id")
        Catch ex As Exception

        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Replaces m_DSNetwork with empty Network, Nodes and services tables. Other code looks these
    ''' up in lower case, which a DataSet accepts because its table-name lookup ignores case when
    ''' the match is unique.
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
            .Columns.Add("GsID", GetType(Integer))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("Geometry", GetType(String))
        End With

        With m_DSNetwork.Tables("nodes")
            .Columns.Add("ID", GetType(Integer))
            .Columns.Add("X", GetType(Double))
            .Columns.Add("Y", GetType(Double))
            .Columns.Add("Type", GetType(String))
            .Columns.Add("Name", GetType(String))
        End With

        ' Added third, so CreateNetworkXML reaches it as Tables(2).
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

    End Sub
    ''' <summary>
    ''' Unlike FindNodePoint, isValve is an input here. A matched node has its type overwritten from
    ''' it, and a new node takes its type from it instead of the valve list. For a new node, the
    ''' name stays null and retName is left unchanged.
    ''' </summary>
    Private Function FindNodePoint2(argPnt As PNT2D, isValve As Boolean, ByRef retName As String) As Integer
        Dim tb As DataTable
        Dim inRow As DataRow
        Dim iDist As Double
        Try
            tb = m_DSNetwork.Tables("nodes")

            For Each inRow In tb.Rows

                iDist = GreatCircleDistance(inRow("y"), inRow("x"), argPnt.Y, argPnt.X, True, True)
                iDist = iDist * 5280
                If iDist < 1 Then

                    If isValve Then
                        inRow("type") = "valve"
                    Else
                        inRow("type") = ""
                    End If
                    retName = inRow("name")
                    Return inRow("id")
                End If
            Next

            inRow = tb.Rows.Add()
            inRow("id") = tb.Rows.Count
            inRow("x") = argPnt.X
            inRow("y") = argPnt.Y
            inRow("type") = ""
            If isValve Then
                inRow("type") = "valve"
            Else
                inRow("type") = ""
            End If

            Return inRow("id")
        Catch ex As Exception

        End Try
        Return -1
    End Function
    ''' <summary>
    ''' True only when a filter zone is set and the node's point from m_Nodes lies inside it
    ''' according to PointInPolygon2. With no zone, or on any error such as an ID outside m_Nodes,
    ''' the result is False.
    ''' </summary>
    Friend Function CheckforFilterZone(argNodeID As Integer) As Boolean

        Dim vnod As PNT2D
        Try

            If Me.m_FilterZone IsNot Nothing Then
                vnod = m_Nodes(argNodeID)

                Return PointInPolygon2(m_FilterZone, vnod.X, vnod.Y)
            End If

            Return False

        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Used to trace a network and return the FID's of all the routes to trace.  This routine is more of a general application and somewhat slow.
    ''' The network is traced from the start node and the FID's are in the array FIDList.
    ''' </summary>
    ''' <param name="StartNode"></param>
    ''' <param name="StartNode2"></param>
    ''' <returns>an integer array for each node in the network that states whether the node is on(2) or off (0). </returns>
    ''' <remarks>
    ''' Modified to allow closing route at a valve node
    ''' </remarks>
    Friend Function TraceNetwork(StartNode As Integer, StartNode2 As Integer, argValveIsolation As Boolean) As Integer()
        ' Result per node: -1 not reached, 2 reached or a stopping valve, and 0 reached but
        ' outside the filter zone (only without valve isolation). StartNode must lie within the
        ' status array. StartNode2 is used only in valve isolation when StartNode is a valve
        ' outside the zone.
        m_FIDList = Nothing
        m_FIDList = New List(Of Integer)

        m_FIDList.Clear()

        m_FndValve = Nothing
        m_FndValve = New List(Of Integer)

        Dim fnd As Boolean = False
        Dim lnk As Integer

        ' Dim Stat(n) gives n+1 entries, one more than m_Nodes has. Slot 0 and the top slot never
        ' hold a node and stay -1 unless passed as a start.
        Dim Stat(m_Nodes.Length) As Integer
        Dim i As Integer
        Dim j As Integer
        'initialize all nodes to off.
        i = 0
        For i = 0 To m_Nodes.Length
            Stat(i) = -1
        Next
        'initialize start nodes to on
        Stat(StartNode) = 0

        ' In valve isolation, a start node that is a valve outside the zone is recorded and closed
        ' at once, and the trace starts from StartNode2 instead. If that node is also such a
        ' valve, nothing is expanded and only the two valves are reported.
        If argValveIsolation Then
            If (Me.m_NodesType(StartNode) = 1) And (Not CheckforFilterZone(StartNode)) Then
                m_FndValve.Add(StartNode)
                Stat(StartNode) = 2
                Stat(StartNode2) = 0
                If (Me.m_NodesType(StartNode2) = 1) And (Not CheckforFilterZone(StartNode2)) Then
                    m_FndValve.Add(StartNode2)
                    Stat(StartNode2) = 2
                End If
            End If
        End If
        fnd = True

        ' Repeats full passes over the status array until a pass expands nothing. A node switched
        ' on during a pass is expanded in the same pass if its index is higher than the current
        ' one, otherwise in the next pass.
        Do While fnd = True
            fnd = False
            'cycle through the status array
            For i = 0 To Stat.Length - 1
                'if the node is on(0) set that status to active(2)
                If Stat(i) = 0 Then
                    Stat(i) = 2
                    'cycle through the currrent node links
                    fnd = True
                    For j = 1 To 5
                        lnk = m_LineArray(i, j)
                        If lnk <> 0 Then

                            ' Every stored line leaving an expanded node adds its gsid, whatever
                            ' the neighbour's state; a neighbour not yet at 2 is switched on.
                            If Stat(lnk) <> 2 Then
                                Stat(lnk) = 0
                                m_FIDList.Add(m_LineFID(i, j))
                                If argValveIsolation Then
                                    If (Me.m_NodesType(lnk) = 1) And (Not CheckforFilterZone(lnk)) Then
                                        If m_FndValve Is Nothing Then m_FndValve = New List(Of Integer)
                                        m_FndValve.Add(lnk)
                                        ' A valve outside the zone is closed at 2 without
                                        ' expansion, so the trace stops there while its line is
                                        ' still listed. Valves inside the filter zone are passed
                                        ' through like plain nodes.
                                        Stat(lnk) = 2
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
        If Not argValveIsolation Then
            If m_FilterZone IsNot Nothing Then

                ' one last pass to clean up
                For i = 0 To Stat.Length - 1
                    ' Without valve isolation, a filter zone keeps only reached nodes inside it at
                    ' 2; reached nodes outside drop to 0.
                    If Stat(i) = 2 Then
                        If (Not CheckforFilterZone(i)) Then
                            Stat(i) = 0
                        End If
                    End If
                Next
            End If
        End If

        Return Stat

    End Function
    ''' <summary>
    ''' Returns "UNK" for nodes saved without a name; valve nodes carry the valve's ID here.
    ''' </summary>
    Friend Function GetNodeName(argIndex As Integer) As String
        Return m_NodesName(argIndex)
    End Function

    ''' <summary>
    ''' Coordinates by node ID as read from the saved file; slot 0 holds an empty point.
    ''' </summary>
    Friend Function GetNodeX(argIndex As Integer) As Double
        Return m_Nodes(argIndex).X
    End Function
    Friend Function GetNodeY(argIndex As Integer) As Double
        Return m_Nodes(argIndex).Y
    End Function


    ''' <summary>
    ''' Fill the Line Array from Start Direction(From) and End direction(To) with line geometry coordinate
    ''' </summary>
    ''' <returns>True if it is successful</returns>
    ''' <remarks>must be initiated before use</remarks>
    Friend Function FillLineArray(argLayerFile As String) As Boolean
        ' Loads argLayerFile plus ".nwk" into m_DSNetwork, rebuilds every node and edge array
        ' sized to the node count, and resets the search state. Returns False only when the file
        ' is missing; a read error is thrown to the caller.
        Dim dsN As DataSet   'for reading
        Dim tableN As DataTable
        Dim rowN As Object  ' for readiing
        Dim i2, i3 As Integer
        Dim ds2 As String = ""
        Dim filename As String = ""
        Dim FrmNode As Integer
        Dim ToNode As Integer
        Dim vdist As Integer
        Dim vDesc As String
        Dim vGsid As Integer
        Dim vgeom As Object
        vgeom = Nothing

        Dim usegeo As Boolean = False
        filename = argLayerFile + ".nwk"
        If Not System.IO.File.Exists(ds2 + filename) Then Return False
        dsN = New DataSet
        dsN.ReadXml(filename, XmlReadMode.ReadSchema)
        m_DSNetwork = dsN
        If Not dsN Is Nothing Then
            tableN = dsN.Tables("nodes")
            Dim nodecnt = tableN.Rows.Count
            ' ReDim to the node count gives one extra slot so that IDs 1 to n index directly. This
            ' relies on IDs running from 1 to n as FindNodePoint assigns them; a larger ID throws.
            ReDim m_Nodes(nodecnt)
            ReDim m_NodesType(nodecnt)
            ReDim m_NodesName(nodecnt)
            'cycle through the nodes for enumeration and geometry
            Dim pt As PNT2D
            For Each inr In tableN.Rows
                pt = New PNT2D
                pt.X = inr("x")
                pt.Y = inr("y")
                m_Nodes(inr("id")) = pt
                ' Any non-empty type, not only "valve", makes the node type 1.
                If inr("type") <> "" Then
                    m_NodesType(inr("Id")) = 1
                Else
                    m_NodesType(inr("id")) = 0
                End If
                If Not IsDBNull(inr("name")) Then
                    m_NodesName(inr("id")) = inr("name")
                Else
                    m_NodesName(inr("id")) = "UNK"
                End If
            Next
            ReDim m_Search(nodecnt)
            ReDim m_Dist(nodecnt)
            ' Resetting to 0 makes the next FindShortestPath from a real node clear its state,
            ' since no node has ID 0.
            m_FromNode = 0
            tableN = dsN.Tables("network")

            usegeo = True
            'cycle throug the network to get the lines
            If Not tableN Is Nothing Then
                ' Column 0 of each row is never filled; slots 1 to 5 receive the node's outgoing
                ' rows in file order.
                ReDim m_LineArray(nodecnt, 5)
                ReDim m_LineDist(nodecnt, 5)
                ReDim m_LineDesc(nodecnt, 5)
                ReDim m_LineValve(nodecnt, 5)
                ReDim m_LineGeom(nodecnt, 5)
                ReDim m_LineFID(nodecnt, 5)

                For Each rowN In tableN.Rows
                    'broken into various forms to allow incomplete network files. to store these variables for now.
                    FrmNode = CInt(rowN("fromnode"))
                    ToNode = CInt(rowN("tonode"))
                    vdist = CInt(rowN("dist"))
                    Dim vValve = CInt(rowN("gsid"))
                    Dim vFid As Integer = CInt(rowN("gsid"))

                    If Not IsDBNull(rowN("description")) Then
                        vDesc = rowN("description")
                    Else
                        vDesc = ""
                    End If
                    If Not IsDBNull(rowN("geometry")) Then
                        vgeom = rowN("geometry")
                    Else
                        vgeom = ""
                    End If

                    ' Takes the first empty slot. A node with more than five outgoing rows keeps
                    ' only the first five, and later rows are dropped without notice.
                    For i2 = 1 To 5
                        If m_LineArray(FrmNode, i2) = 0 Then
                            m_LineArray(FrmNode, i2) = ToNode
                            m_LineDist(FrmNode, i2) = vdist
                            m_LineDesc(FrmNode, i2) = vDesc
                            m_LineValve(FrmNode, i2) = vValve
                            m_LineFID(FrmNode, i2) = vFid
                            If usegeo Then
                                If Not vgeom Is Nothing Then
                                    m_LineGeom(FrmNode, i2) = vgeom
                                End If
                            End If
                            Exit For
                        End If
                    Next
                Next
            End If

        Else
            MsgBox("Could not connect to Network file. ", vbOKOnly, "DalneRex XG")
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' get the next node from a node
    ''' </summary>
    ''' <param name="argCur">Source Node</param>
    ''' <returns>a new Node</returns>
    ''' <remarks></remarks>
    Private Function GetNextNode(ByVal argCur As Integer) As Integer
        ' Chooses where FindShortestPath resumes when its greedy step stalls. It walks the
        ' expanded nodes in order, skips argCur, and follows their open outgoing lines, lowering
        ' any neighbour distance the walk improves. It returns the first neighbour not yet
        ' expanded whose distance is above 0, or 0 when none is left, which ends the search.
        Dim m As Integer = 0
        Dim Lnk As Integer
        Dim i As Integer

        For m = 0 To m_PrevNodeCnt - 1
            If m_PrevNode(m) <> argCur Then
                For i = 1 To 5
                    Lnk = m_LineArray(m_PrevNode(m), i)
                    If Lnk = 0 Then
                        Exit For
                    End If
                    If m_LineDist(m_PrevNode(m), i) <> -1 Then
                        ' Only lowers distances that are already set. An unreached neighbour holds
                        ' 0, which no positive sum beats, so it stays unreached and cannot be
                        ' returned.
                        If (m_Dist(m_PrevNode(m)) + m_LineDist(m_PrevNode(m), i)) < m_Dist(Lnk) Then
                            ' calculates the distance below
                            m_Dist(Lnk) = m_Dist(m_PrevNode(m)) + m_LineDist(m_PrevNode(m), i)
                        End If

                        If (m_Search(Lnk)) = False And m_Dist(Lnk) > 0 Then
                            Return Lnk
                        End If

                    End If
                Next
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Breadth First Search method
    ''' </summary>
    ''' <param name="retPath"></param>
    ''' <param name="fromNode"></param>
    ''' <param name="toNode"></param>
    ''' <param name="argDist"></param>
    ''' <returns>Array path</returns>
    ''' <remarks>The node will follow along networks, ignoring the direction of the network (if a sewer) to find the end node to start pumping, or to determine a "network" analysis</remarks>
    Public Function FindShortestPath(ByRef retPath() As String, ByVal fromNode As Integer, ByVal toNode As Integer, Optional argDist As Double = 0) As Object
        ' Spreads distances greedily from fromNode over the adjacency arrays, then walks back from
        ' toNode through neighbours whose distance plus line length fits the recorded distance.
        ' retPath receives one "description|node|distance" entry per path node, end first, and the
        ' return value is a PNT2D array of their coordinates in the same order. With argDist above
        ' 0, it also records buffer points where that distance is crossed.
        Dim ValveON As Boolean = False

        Dim msfake As Boolean = False
        Dim BP_BIG_INFINITY As Integer = 999999999
        Dim mindist As Integer
        Dim minnode As Integer
        Dim prevDesc As String
        Dim dbugtimer As New Stopwatch
        Dim search As Boolean = True
        m_PointsF = Nothing
        Dim res As Boolean = False
        ' the method implemented here is a "greedy" algorithm, which will find the single shortest path
        Dim res1 As Boolean = True
        If res1 = True Then

            Dim start As Integer = fromNode
            Dim endi As Integer = toNode

            ' Clears state only for a new start node or a buffer run. A repeat call from the same
            ' start keeps the earlier distances, visit flags and expanded-node list.
            If start <> m_FromNode Or argDist > 0 Then
                ReDim m_Search(m_Nodes.Length)
                ReDim m_Dist(m_Nodes.Length)
                m_PrevNodeCnt = 0
            End If
            ' The buffer arrays are reallocated on every call, so earlier buffer points are lost.
            ReDim m_PBuffer(m_Nodes.Length)
            ReDim m_PBufferDist(m_Nodes.Length)

            ReDim m_PSelect(m_Nodes.Length)  'Graphic point Angle for Select mode
            ReDim m_PSelectDist(m_Nodes.Length) ' Graphic Point Distance for Select mode
            Dim cur As Integer

            m_FromNode = start
            cur = start

            ' The start is fixed at distance 0 and marked expanded before the loop.
            m_Dist(start) = 0
            m_Search(start) = True
            Dim curdist As Integer = 0

            Dim bdist As Double
            Dim bdisty As Double

            Debug.WriteLine(m_Dist.Length)
            dbugtimer.Start()  '(for check performance, purpose)
            Do While search = True
                If cur > 0 Then 'cur value has been changed to the smallest value
                Else
                    ' When cur is 0, the next node comes from GetNextNode. It is passed the end
                    ' node, so lines leaving the end node are never used to resume.
                    cur = GetNextNode(endi)

                End If
                If cur = 0 Then
                    Exit Do ' break
                End If
                ' The neighbour loop below does not check m_Search, so an expanded node whose
                ' distance later drops can be chosen and expanded again.
                m_Search(cur) = True
                curdist = m_Dist(cur) ' calculates the distance
                mindist = BP_BIG_INFINITY
                minnode = 0
                ValveON = False
                Dim bufSet As Boolean = False
                For m = 1 To 5
                    If m_LineArray(cur, m) = 0 Then Exit For
                    ' Lines back into the start node and closed (-1) directions are skipped.
                    If m_LineArray(cur, m) > 0 And m_LineArray(cur, m) <> start Then
                        If m_LineDist(cur, m) <> -1 Then

                            ' A distance of 0 counts as unreached, so the first visit always sets
                            ' it; later visits only lower it.
                            If m_Dist(m_LineArray(cur, m)) = 0 Or (m_LineDist(cur, m) + curdist) < m_Dist(m_LineArray(cur, m)) Then
                                m_Dist(m_LineArray(cur, m)) = m_LineDist(cur, m) + curdist
                                If argDist > 0 Then
                                    ' Buffer point found by linear interpolation between node
                                    ' coordinates where the running distance crosses argDist.
                                    ' Example: curdist 80, argDist 100 and line length 50 give a
                                    ' fraction of (100-80)/50 = 0.4, so the point lies 40% of the
                                    ' way from cur to the neighbour. It is stored at index cur. A
                                    ' zero-length line cannot reach the division, because the
                                    ' crossing test needs a positive length.
                                    If curdist < argDist And m_Dist(m_LineArray(cur, m)) >= argDist Then
                                        bdist = m_Nodes(m_LineArray(cur, m)).X - m_Nodes(cur).X
                                        bdisty = m_Nodes(m_LineArray(cur, m)).Y - m_Nodes(cur).Y
                                        m_PBuffer(m_LineArray(cur, m)) = New PointF

                                        m_PBuffer(cur).X = m_Nodes(cur).X + bdist * (argDist - curdist) / m_LineDist(cur, m)
                                        m_PBuffer(cur).Y = m_Nodes(cur).Y + bdisty * (argDist - curdist) / m_LineDist(cur, m)
                                        m_PBufferDist(cur) = curdist
                                        bufSet = True
                                    ElseIf Not bufSet Then
                                        m_PBuffer(cur) = New PointF
                                        m_PBufferDist(cur) = 0
                                    End If
                                End If
                                ' Keeps the updated neighbour with the smallest distance as the
                                ' next node, so the spread follows the shortest fresh line rather
                                ' than a global minimum.
                                If m_Dist(m_LineArray(cur, m)) < mindist Then
                                    mindist = m_Dist(m_LineArray(cur, m))
                                    minnode = m_LineArray(cur, m)
                                End If

                            End If
                        End If
                    End If
                Next
                ' The expanded-node list grows by one per step; a node expanded twice appears
                ' twice.
                m_PrevNodeCnt = m_PrevNodeCnt + 1
                ReDim Preserve m_PrevNode(m_PrevNodeCnt - 1)
                'update previous node
                m_PrevNode(m_PrevNodeCnt - 1) = cur
                cur = minnode
                ' When no neighbour improved, minnode is 0. This then marks slot 0, and the
                ' next pass falls back to GetNextNode.
                m_Search(cur) = True
                If msfake = True Then Exit Do ' break
            Loop

            Dim previous As Integer = 0
            Dim currentDist As Integer = 0
            ' Backtrack from the end node. If the end was never reached, its distance is 0 and no
            ' ordinary neighbour qualifies, so the path holds only the end node unless it links
            ' directly to the start.
            cur = endi
            If cur = endi Then
                search = True
                cur = endi
                ReDim Preserve m_Path(0)
                ReDim Preserve m_PathDesc(0)
                m_Path(0) = endi
                m_PathDesc(0) = "Start|" & endi.ToString & "|" & m_Dist(endi).ToString
                m_PathCnt = 1

                Do While search = True
                    currentDist = m_Dist(cur)
                    previous = 0

                    ' Use to pick the next node from the current nodes
                    For m = 1 To 5
                        ' A predecessor must appear in cur's own slots, so a line has to be stored
                        ' in both directions to be walked back. A link to the start node is taken
                        ' at once unless the start's line to cur is closed.
                        If m_LineArray(cur, m) = start Then

                            ValveON = False
                            For p = 1 To 5
                                If m_LineArray(start, p) = cur Then
                                    If m_LineDist(start, p) = -1 Then ValveON = True
                                End If
                            Next

                            If ValveON = False Then
                                previous = m_LineArray(cur, m)
                                currentDist = m_Dist(m_LineArray(cur, m))
                                prevDesc = m_LineDesc(cur, m)
                                Exit For ' breaks out of for/next loop.  values no longer there by definition.
                            End If
                        Else
                            If m_LineArray(cur, m) = 0 Then
                                Exit For
                            Else

                                ' Any other neighbour is rejected if its line to cur is closed. It
                                ' must also have a lower distance than the best so far and satisfy
                                ' its distance plus line length <= currentDist.
                                If m_Dist(m_LineArray(cur, m)) > 0 Then
                                    ValveON = False
                                    For p = 1 To 5
                                        If m_LineArray(m_LineArray(cur, m), p) = cur Then
                                            If m_LineDist(m_LineArray(cur, m), p) = -1 Then ValveON = True
                                        End If
                                    Next

                                    If ValveON = False Then
                                        If m_Dist(m_LineArray(cur, m)) < currentDist Then
                                            For p = 1 To 5
                                                If m_LineArray(m_LineArray(cur, m), p) = cur Then
                                                    ' Example: end node at 120, neighbour A at 70 with a
                                                    ' line from A to the end of 50 gives 120 <= 120, so
                                                    ' A is taken and currentDist becomes 70. A later
                                                    ' neighbour at 90 then fails the lower-distance
                                                    ' test.
                                                    If m_LineDist(m_LineArray(cur, m), p) + m_Dist(m_LineArray(cur, m)) <= currentDist Then
                                                        previous = m_LineArray(cur, m)
                                                        currentDist = m_Dist(m_LineArray(cur, m))
                                                        prevDesc = m_LineDesc(cur, m)
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If

                            End If
                        End If
                    Next

                    ' With no qualifying predecessor, the walk ends and leaves a path that does
                    ' not reach the start.
                    If previous > 0 Then
                        m_PathCnt = m_PathCnt + 1
                        ReDim Preserve m_Path(m_PathCnt - 1)
                        ReDim Preserve m_PathDesc(m_PathCnt - 1)

                        'Assign to previous in for-next statement
                        m_Path(m_PathCnt - 1) = previous
                        ' Each entry is description|node ID|that node's distance. The description
                        ' is the one stored on cur's line toward this node.
                        m_PathDesc(m_PathCnt - 1) = prevDesc & "|" & previous.ToString & "|" & currentDist.ToString

                        'previous equals from node back to the start... 
                        'search algorithm for shortest path.
                        If previous = fromNode Then Exit Do
                        'current == to node to back to from node
                        cur = previous
                    Else
                        Exit Do
                    End If
                Loop
                dbugtimer.Stop()  'for check performance, purpose
                dbugtimer.Start()

                ' Create Points
                ReDim m_PointsF(m_PathCnt - 1)
                ' Coordinates follow m_Path order, end node first.
                Dim p1 As PNT2D
                ' m_PathCnt = count of the arrays
                For m As Integer = 0 To m_PathCnt - 1
                    p1.X = m_Nodes(m_Path(m)).X
                    p1.Y = m_Nodes(m_Path(m)).Y
                    m_PointsF(m) = p1
                Next
            End If
            dbugtimer.Stop()  'for check performance, purpose

        End If
        retPath = m_PathDesc

        Return m_PointsF

    End Function

End Class
