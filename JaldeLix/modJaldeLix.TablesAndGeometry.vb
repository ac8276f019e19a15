' Builds lists of table and database names by querying SQL Server catalog views through
' GetODBCDataSet and keeping names by prefix or setting. The two layer-list functions also create
' a missing database or marker table through clsWorkFlows before listing. The rest of the code
' converts points between latitude/longitude and UTM with the GPS types, writes and reads Well
' Known Binary points, and parses XML and text geometry into PNT2D arrays. The functions read
' module-level values such as g_GoUID, g_Acct, g_CS, g_NoLocalSQL and g_Blob, and set none of them
' here. Because GetTablesListWF can create tables, TestWFConnection, which calls it, can change
' the server as well as report on it.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Module modJaldeLix

    ''' <summary>
    ''' Returns layer table names from the "&lt;g_GoUID&gt;-gis1" database. With boolIncludeGC it
    ''' also reads views and adds names starting with "gcvw". When the catalog query returns
    ''' Nothing, the database is created, queried again, and the gslayers table is created. Any
    ''' exception in that path is swallowed, so the list returned may be empty.
    ''' </summary>
    Friend Function GetTablesListGIS1(Optional boolIncludeGC As Boolean = False) As List(Of String)
        Dim lst As New List(Of String)
        Dim ds As DataSet
        Dim drow As DataRow
        Dim boolFound As Boolean = False
        If boolIncludeGC Then
            ' Doubling "]" keeps the bracketed database name from being closed early. Leaving out
            ' the TABLE_TYPE filter returns views as well, which the gcvw check needs.
            ds = GetODBCDataSet(GsGO_CS(True, "60"), "SELECT TABLE_NAME FROM [" & Replace(g_GoUID, "]", "]]") & "-gis1].INFORMATION_SCHEMA.Tables ", "test")
        Else
            ds = GetODBCDataSet(GsGO_CS(True, "60"), "SELECT TABLE_NAME FROM [" & Replace(g_GoUID, "]", "]]") & "-gis1].INFORMATION_SCHEMA.Tables WHERE TABLE_TYPE = 'BASE TABLE'", "test")
        End If
        If ds IsNot Nothing Then
            For Each drow In ds.Tables(0).Rows
                ' Prefixes are compared in lower case, so "AMLayer_Roads" and "amlayer_roads" both
                ' match. No prefix here begins another, so a name is added at most once per row.
                If drow.Item(0).ToString.ToLower.StartsWith("amlayer") Then
                    lst.Add(drow.Item(0))
                End If
                If drow.Item(0).ToString.ToLower.StartsWith("xmllayer") Then
                    lst.Add(drow.Item(0))
                End If
                If drow.Item(0).ToString.ToLower.StartsWith("sqlite") Then
                    lst.Add(drow.Item(0))
                End If
                If drow.Item(0).ToString.ToLower.StartsWith("postgis") Then
                    lst.Add(drow.Item(0))
                End If
                ' gslayers is only a marker: it is never added to the list, but its absence
                ' triggers CreateGSLayersTable after the loop.
                If drow.Item(0).ToString.ToLower = "gslayers" Then
                    boolFound = True
                End If
                If boolIncludeGC Then
                    If drow.Item(0).ToString.ToLower.StartsWith("gcvw") Then
                        lst.Add(drow.Item(0))
                    End If
                End If
            Next
            If boolFound = False Then ' gslayers table not found, so lets create one
                Dim wf As New clsWorkFlows
                wf.CreateGSLayersTable(GsGO_CS(True, "60"))
            End If
        Else ' gis1 database does not exist - create it and populate gslayers table
            Try
                Dim wf As New clsWorkFlows
                ' Reached only when the first catalog query gave Nothing. The list is filled only
                ' if the database is created and the second query succeeds. This branch keeps
                ' amlayer, xmllayer and gcvw names but not sqlite or postgis ones.
                If wf.CreateDatabaseGalveRioSQL(g_GoUID & "-gis1") Then
                    If boolIncludeGC Then
                        ds = GetODBCDataSet(GsGO_CS(True, "60"), "SELECT TABLE_NAME FROM [" & Replace(g_GoUID, "]", "]]") & "-gis1].INFORMATION_SCHEMA.Tables ", "test")
                    Else
                        ds = GetODBCDataSet(GsGO_CS(True, "60"), "SELECT TABLE_NAME FROM [" & Replace(g_GoUID, "]", "]]") & "-gis1].INFORMATION_SCHEMA.Tables WHERE TABLE_TYPE = 'BASE TABLE'", "test")
                    End If
                    If ds IsNot Nothing Then
                        ' The gslayers table is created before the loop, since a freshly created
                        ' database cannot already hold it.
                        wf.CreateGSLayersTable(GsGO_CS(True, "60"))
                        For Each drow In ds.Tables(0).Rows
                            If drow.Item(0).ToString.ToLower.StartsWith("amlayer") Then
                                lst.Add(drow.Item(0))
                            End If
                            If drow.Item(0).ToString.ToLower.StartsWith("xmllayer") Then
                                lst.Add(drow.Item(0))
                            End If
                            If boolIncludeGC Then
                                If drow.Item(0).ToString.ToLower.StartsWith("gcvw") Then
                                    lst.Add(drow.Item(0))
                                End If
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        Return lst
    End Function


    ''' <summary>
    ''' Loads an image file and returns a copy drawn onto a new Bitmap of the same size, so the
    ''' source Image can be disposed and its file released. Nearest-neighbour interpolation with no
    ''' smoothing copies pixels without blending them. Any failure, such as a missing or unreadable
    ''' file, returns Nothing.
    ''' </summary>
    Friend Function ShowImage(ByVal argFile As String) As Bitmap
        Try
            Dim bmp As Bitmap
            Dim img As Image = Image.FromFile(argFile)

            bmp = New Bitmap(img.Width, img.Height)
            Dim gr As Graphics = Graphics.FromImage(bmp)
            gr.SmoothingMode = SmoothingMode.None
            gr.InterpolationMode = InterpolationMode.NearestNeighbor
            gr.PixelOffsetMode = PixelOffsetMode.HighSpeed
            ' DrawImage draws only the source's active frame, so for a multi-page file the result
            ' holds one page.
            gr.DrawImage(img, 0, 0, img.Width, img.Height)

            bmp.SelectActiveFrame(FrameDimension.Page, 0)
            gr.Dispose()
            img.Dispose()

            Return bmp
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Lists tables whose names start with "lyr" (and "gcvw" ones when boolIncludeGC) from the
    ''' "&lt;g_Acct&gt;L" database. The first query includes views and uses GsGO_CS(False, "60").
    ''' The queries made after creating tables use GsGO_CS(True, "60") and keep base tables only, so
    ''' names of views are not returned there.
    ''' </summary>
    Friend Function GetTablesListWF(Optional boolIncludeGC As Boolean = False) As List(Of String)
        Dim s As String = GsGO_CS(False, "60")
        Dim lst As New List(Of String)
        Dim boolFound As Boolean = False
        Dim ds As DataSet = GetODBCDataSet(s, "SELECT TABLE_NAME FROM [" & Replace(g_Acct, "]", "]]") & "L].INFORMATION_SCHEMA.Tables ", "test")
        If ds IsNot Nothing Then
            For Each drow As DataRow In ds.Tables(0).Rows
                If drow.Item(0).ToString.ToLower.StartsWith("lyr") Then
                    lst.Add(drow.Item(0))
                End If
                If boolIncludeGC Then
                    If drow.Item(0).ToString.ToLower.StartsWith("gcvw") Then
                        lst.Add(drow.Item(0))
                    End If
                End If
                ' gsworkflows is a marker. If it is absent, three workflow tables are created and
                ' the catalog is read again, and the matches are added to the list the first loop
                ' already filled. A lyr table seen by both queries therefore appears twice.
                If drow.Item(0).ToString.ToLower = "gsworkflows" Then
                    boolFound = True
                End If
            Next
            If boolFound = False Then ' gsworkflows table not found, so lets create one
                Dim wf As New clsWorkFlows
                wf.CreateGsGOUpdateProcessesTable(GsGO_CS(False, "60"))
                wf.CreateGsGOFieldOptionsTable(GsGO_CS(False, "60"))
                wf.CreateWorkFlowTable(GsGO_CS(False, "60"))
                ds = GetODBCDataSet(GsGO_CS(True, "60"), "SELECT TABLE_NAME FROM [" & Replace(g_Acct, "]", "]]") & "L].INFORMATION_SCHEMA.Tables WHERE TABLE_TYPE = 'BASE TABLE'", "test")
                If ds IsNot Nothing Then
                    For Each drow As DataRow In ds.Tables(0).Rows
                        If drow.Item(0).ToString.ToLower.StartsWith("lyr") Then
                            lst.Add(drow.Item(0))
                        End If
                        If boolIncludeGC Then
                            If drow.Item(0).ToString.ToLower.StartsWith("gcvw") Then
                                lst.Add(drow.Item(0))
                            End If
                        End If
                    Next
                End If
            End If
        Else ' acct database does not exist - create it and its workflow tables
            ' Reached when the first query returns Nothing. The three tables are created only if
            ' CreateDatabaseGalveRioSQL reports success, and exceptions are swallowed, leaving the
            ' list empty.
            Try
                Dim wf As New clsWorkFlows
                If wf.CreateDatabaseGalveRioSQL(g_Acct & "L") Then
                    wf.CreateGsGOUpdateProcessesTable(GsGO_CS(False, "60"))
                    wf.CreateGsGOFieldOptionsTable(GsGO_CS(False, "60"))
                    wf.CreateWorkFlowTable(GsGO_CS(False, "60"))
                    ds = GetODBCDataSet(GsGO_CS(True, "60"), "SELECT TABLE_NAME FROM [" & Replace(g_Acct, "]", "]]") & "L].INFORMATION_SCHEMA.Tables WHERE TABLE_TYPE = 'BASE TABLE'", "test")
                    If ds IsNot Nothing Then
                        For Each drow As DataRow In ds.Tables(0).Rows
                            If drow.Item(0).ToString.ToLower.StartsWith("lyr") Then
                                lst.Add(drow.Item(0))
                            End If
                            If boolIncludeGC Then
                                If drow.Item(0).ToString.ToLower.StartsWith("gcvw") Then
                                    lst.Add(drow.Item(0))
                                End If
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Returns an empty list unless g_Blob is connected and has a GoUser. In that case the list is
    ''' whatever QueryBlobsList returns for "/snapshots/".
    ''' </summary>
    Friend Function GetSnapshotList() As List(Of String)
        Dim lst As New List(Of String)
        If g_Blob.IsConnected Then
            If g_Blob.GoUser IsNot Nothing Then
                lst = g_Blob.QueryBlobsList("/snapshots/")
            End If
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Lists names beginning with "gcvw" in any case from database argDB on connection argCN. Views
    ''' are included because there is no TABLE_TYPE filter. An empty argDB or a set g_NoLocalSQL
    ''' gives an empty list without querying.
    ''' </summary>
    Friend Function GetGCReportList(ByVal argCN As String, ByVal argDB As String) As List(Of String)
        Dim lst As New List(Of String)
        If argDB = "" Then Return lst
        If g_NoLocalSQL Then Return lst
        Dim ds As DataSet = GetODBCDataSet(argCN, "SELECT TABLE_NAME FROM [" & Replace(argDB, "]", "]]") & "].INFORMATION_SCHEMA.Tables", "test")
        If ds IsNot Nothing Then
            For Each drow As DataRow In ds.Tables(0).Rows
                If drow.Item(0).ToString.ToLower.StartsWith("gcvw") Then
                    lst.Add(drow.Item(0))
                End If
            Next
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Returns every base table name in argDB through g_CS, unfiltered, with views excluded. An
    ''' empty list comes back when argDB is empty, g_NoLocalSQL is set, or the query fails.
    ''' </summary>
    Friend Function GetTablesList(ByVal argDB As String) As List(Of String)
        Dim lst As New List(Of String)
        If argDB = "" Then Return lst
        If g_NoLocalSQL Then Return lst
        Dim ds As DataSet = GetODBCDataSet(g_CS, "SELECT TABLE_NAME FROM [" & Replace(argDB, "]", "]]") & "].INFORMATION_SCHEMA.Tables WHERE TABLE_TYPE = 'BASE TABLE'", "test")
        If ds IsNot Nothing Then
            For Each drow As DataRow In ds.Tables(0).Rows
                lst.Add(drow.Item(0))
            Next
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Reports "Connected=TRUE;DatabaseFound=TRUE;TablesFound=n" when the "&lt;g_Acct&gt;L" catalog
    ''' can be read, and "Could not connect" otherwise. n counts only lyr names, since
    ''' GetTablesListWF is called with boolIncludeGC left False. That call may also create the
    ''' workflow tables first.
    ''' </summary>
    Friend Function TestWFConnection(ByVal argAcct As String) As String
        Dim strResult As String
        Dim lst As New List(Of String)
        Dim ds As DataSet = GetODBCDataSet(GsGO_CS(False, "60"), "SELECT TABLE_NAME FROM [" & Replace(g_Acct, "]", "]]") & "L].INFORMATION_SCHEMA.Tables ", "test")
        If ds IsNot Nothing Then
            strResult = "Connected=TRUE;" & "DatabaseFound=TRUE;"
            lst = GetTablesListWF()
            strResult = strResult & "TablesFound=" & lst.Count.ToString
        Else
            strResult = "Could not connect"
        End If
        Return strResult
    End Function

    ''' <summary>
    ''' Uses the same selection rule as GetDatabasesList, except that the name prefix is taken from
    ''' g_Acct while the webid setting is compared with argAcct. Returns
    ''' "Connected=TRUE;DatabasesFound=n" or "Could not connect".
    ''' </summary>
    Friend Function TestLocalDBConnection(ByVal argAcct As String) As String
        Dim strResult As String
        Dim strDatabase As String
        Dim lst As New List(Of String)
        Dim ds As DataSet = GetODBCDataSet(g_CS, "select name from master.dbo.sysdatabases", "test")
        If ds IsNot Nothing Then
            strResult = "Connected=TRUE;"
            For Each drow As DataRow In ds.Tables(0).Rows
                strDatabase = drow.Item(0)
                If strDatabase.ToLower.StartsWith(g_Acct.ToLower) Then
                    lst.Add(strDatabase)
                Else
                    If CheckSetting(strDatabase & ".webid").ToLower = argAcct.ToLower Then
                        lst.Add(strDatabase)
                    End If
                End If
                ' deedrunner is added whether or not the check above already added it, so it can
                ' be counted twice.
                If strDatabase.ToLower = "deedrunner" Then
                    lst.Add(strDatabase)
                End If
            Next
            strResult = strResult & "DatabasesFound=" & lst.Count.ToString
        Else
            strResult = "Could not connect"
        End If
        Return strResult
    End Function

    ''' <summary>
    ''' Compares argName with every database name on g_CS, ignoring case. It returns False both when
    ''' the query fails and when no name matches. Unlike the list functions, it does not check
    ''' g_NoLocalSQL.
    ''' </summary>
    Friend Function LocalDatabaseExists(ByVal argName As String) As Boolean
        Dim strDatabase As String
        Dim lst As New List(Of String)
        Dim ds As DataSet = GetODBCDataSet(g_CS, "select name from master.dbo.sysdatabases", "test")
        If ds IsNot Nothing Then
            For Each drow As DataRow In ds.Tables(0).Rows
                strDatabase = drow.Item(0)
                If strDatabase.ToLower = argName.ToLower Then Return True
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Keeps a database when its name starts with argAcct, or when CheckSetting for
    ''' "&lt;name&gt;.webid" equals argAcct, both ignoring case; a database named deedrunner is also
    ''' added. For argAcct "acme", "Acme_Water" matches by prefix, while "parcels" matches only if
    ''' its webid setting is "acme".
    ''' </summary>
    Friend Function GetDatabasesList(ByVal argAcct As String) As List(Of String)
        Dim strDatabase As String
        Dim lst As New List(Of String)
        If g_NoLocalSQL Then Return lst
        Dim ds As DataSet = GetODBCDataSet(g_CS, "select name from master.dbo.sysdatabases", "test")
        If ds IsNot Nothing Then
            For Each drow As DataRow In ds.Tables(0).Rows
                strDatabase = drow.Item(0)
                If strDatabase.ToLower.StartsWith(argAcct.ToLower) Then
                    lst.Add(strDatabase)
                Else
                    If CheckSetting(strDatabase & ".webid").ToLower = argAcct.ToLower Then
                        lst.Add(strDatabase)
                    End If
                End If
                If strDatabase.ToLower = "deedrunner" Then
                    lst.Add(strDatabase)
                End If
            Next
        End If
        Return lst
    End Function

    Friend Function GetAccountList() As List(Of String)
        Dim lst As New List(Of String)
        Dim strArray() As String
        Dim strAcct, strDB As String
        Dim ds As DataSet = GetODBCDataSet(g_CS, "select name from master.dbo.sysdatabases", "test")
        If ds IsNot Nothing Then
            For Each drow As DataRow In ds.Tables(0).Rows
                ' Only names of the form "<db>_<utility>" count. "Town_Water" splits into "Town"
                ' and "Water", but "a_b_water" gives three parts and is skipped.
                strArray = drow.Item(0).split("_")
                If strArray.Count = 2 Then
                    strAcct = strArray(1)
                    strDB = strArray(0)
                    ' The suffix must be one of the five utility names, in any case; any other
                    ' suffix moves on to the next row.
                    Select Case strAcct.ToLower
                        Case "water", "sewer", "gas", "storm", "electric"
                            ' Do nothing
                        Case Else
                            Continue For
                    End Select
                    ' Keeps the list distinct ignoring case, with the first spelling winning:
                    ' "Town_Water" followed by "town_Sewer" yields just "Town".
                    Dim boolOKToAdd As Boolean = True
                    For Each strItem In lst
                        If strItem.ToLower = strDB.ToLower Then
                            boolOKToAdd = False
                        End If
                    Next
                    If boolOKToAdd Then
                        lst.Add(strDB)
                    End If
                End If
            Next
        End If
        Return lst
    End Function

    ''' <summary>
    ''' GPS.UTM is built with Y first, then X, then iZone. The result takes X from the longitude and
    ''' Y from the latitude.
    ''' </summary>
    Friend Function ProjectUTMtoLL2(ByVal argUTM As DeedUTM) As PNT2D
        Dim UTMPoint As New GPS.UTM(argUTM.pnt2d.Y, argUTM.pnt2d.X, argUTM.iZone)
        ProjectUTMtoLL2.X = CDbl(UTMPoint.Longitude.GetDecimalCoordinate)
        ProjectUTMtoLL2.Y = CDbl(UTMPoint.Latitude.GetDecimalCoordinate)
    End Function

    ''' <summary>
    ''' Input X is the longitude and Y the latitude, and both pass through Decimal for
    ''' GPS.Coordinate. Unlike ProjectLLtoUTM2, this returns the zone chosen by GPS.UTM along with
    ''' the easting and northing.
    ''' </summary>
    Friend Function ProjectLLtoUTMDeed(ByVal argLL As PNT2D) As DeedUTM
        Dim dctstrLat As New GPS.Coordinate(CType(argLL.Y, Decimal), GPS.CoordinateType.Latitude)
        Dim dctstrLon As New GPS.Coordinate(CType(argLL.X, Decimal), GPS.CoordinateType.Longitude)
        Dim UTMPoint As New GPS.UTM(dctstrLat, dctstrLon)
        ProjectLLtoUTMDeed.pnt2d.X = UTMPoint.Easting
        ProjectLLtoUTMDeed.pnt2d.Y = UTMPoint.Northing
        ProjectLLtoUTMDeed.iZone = UTMPoint.Zone
    End Function

    ''' <summary>
    ''' lockZone 9999 means no lock. Any other value builds a second GPS.UTM with lockZone as a
    ''' third argument, which replaces the first. The zone is not returned.
    ''' </summary>
    Friend Function ProjectLLtoUTM2(ByVal argLL As PNT2D, Optional ByVal lockZone As Integer = 9999) As PNT2D
        Dim dctstrLat As New GPS.Coordinate(CType(argLL.Y, Decimal), GPS.CoordinateType.Latitude)
        Dim dctstrLon As New GPS.Coordinate(CType(argLL.X, Decimal), GPS.CoordinateType.Longitude)
        Dim UTMPoint As New GPS.UTM(dctstrLat, dctstrLon)
        If Not lockZone = 9999 Then UTMPoint = New GPS.UTM(dctstrLat, dctstrLon, lockZone)
        ProjectLLtoUTM2.X = UTMPoint.Easting
        ProjectLLtoUTM2.Y = UTMPoint.Northing
    End Function
    ''' <summary>
    ''' Gives the same result as ProjectLLtoUTM2 called without lockZone.
    ''' </summary>
    Friend Function ProjectLLtoUTM2OLD(ByVal argLL As PNT2D) As PNT2D
        Dim dctstrLat As New GPS.Coordinate(CType(argLL.Y, Decimal), GPS.CoordinateType.Latitude)
        Dim dctstrLon As New GPS.Coordinate(CType(argLL.X, Decimal), GPS.CoordinateType.Longitude)
        Dim UTMPoint As New GPS.UTM(dctstrLat, dctstrLon)
        ProjectLLtoUTM2OLD.X = UTMPoint.Easting
        ProjectLLtoUTM2OLD.Y = UTMPoint.Northing
    End Function

    ''' <summary>
    ''' PointF holds Singles, so the easting and northing keep about seven significant digits; a
    ''' northing near 4,649,776 is stored in steps of 0.5.
    ''' </summary>
    Friend Function ProjectLLtoUTM(ByVal argLL As PointF) As PointF
        Dim dctstrLat As New GPS.Coordinate(CType(argLL.Y, Decimal), GPS.CoordinateType.Latitude)
        Dim dctstrLon As New GPS.Coordinate(CType(argLL.X, Decimal), GPS.CoordinateType.Longitude)
        Dim UTMPoint As New GPS.UTM(dctstrLat, dctstrLon)
        ProjectLLtoUTM = New PointF(UTMPoint.Easting, UTMPoint.Northing)
    End Function

#Region "Well Known Binary Code"

    ''' <summary>
    ''' Produces the UTF-8 bytes of str with no byte order mark; ReadGeometry feeds these bytes to
    ''' an XML reader.
    ''' </summary>
    Friend Function StrToByteArray(ByVal str As String) As Byte()
        Dim encoding As New System.Text.UTF8Encoding()
        Return encoding.GetBytes(str)
    End Function

    ''' <summary>
    ''' The output is always 21 bytes: a byte order byte, a 4-byte type code 1 for Point, then X and
    ''' Y as 8-byte doubles. BinaryWriter writes little-endian, which matches byte order flag 1.
    ''' </summary>
    Friend Function WritePointWKB(ByVal argX As Double, ByVal argY As Double) As Byte()
        '------------------------------------------------
        'function: writes a Point geometry to ST_GEOMETRY
        '------------------------------------------------
        Dim ms As New MemoryStream
        Dim bw As New BinaryWriter(ms)

        'write little or big endian as one byte: 0 for big endian, 1 for little endian
        Dim byteOrder As Byte = 1
        bw.Write(byteOrder)

        'write geometry type
        Dim geometryType2D As UInteger = 1
        ' UInteger keeps the type field at 4 bytes, as the WKB layout requires; a shorter type
        ' would shift the coordinates.
        bw.Write(geometryType2D)

        'write pointXY coordinates as double
        bw.Write(argX)
        bw.Write(argY)

        Return ms.ToArray
    End Function

    ''' <summary>
    ''' Returns the last double read, as a string in the current culture. For a 21-byte 2D point
    ''' that is Y; when bytes remain after Y, a third double is read and returned instead. If fewer
    ''' than 8 bytes remain for that read, or the input is short, "" is returned. The byte order
    ''' byte is read but not acted on.
    ''' </summary>
    Friend Function ReadPointWKB(ByVal argC As Byte()) As String
        Try
            'read data into a memory stream
            Dim ms As New MemoryStream(argC)
            Dim br As New BinaryReader(ms)

            'byte order
            Dim dummy As String
            dummy = br.ReadSByte

            'read geometry type
            dummy = br.ReadUInt16
            dummy = br.ReadUInt16

            'read pointXY, pointXYZ and pointXYZM
            dummy = br.ReadDouble
            dummy = br.ReadDouble
            If ms.Position < ms.Length Then dummy = br.ReadDouble

            ReadPointWKB = dummy
        Catch ex As Exception
            ReadPointWKB = ""
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Collects one PNT2D for each "Y" element, pairing it with the most recent "X" text. After
    ''' each pair dx is reset to "0", so a Y with no new X gets X = 0. With no Y element, the
    ''' returned array is Nothing. CDbl parses with the current culture.
    ''' </summary>
    Friend Function ReadGeometry(ByVal argGeo As String) As PNT2D()
        Dim count As Integer
        Dim dx As String
        Dim dy As String
        Dim deedPNT() As PNT2D
        Dim reader As New Xml.XmlTextReader(New MemoryStream(StrToByteArray(argGeo)))
        ' Setting XmlResolver to Nothing stops the reader from resolving external DTDs or entities
        ' named in the input.
        reader.XmlResolver = Nothing
        dx = ""
        dy = ""
        count = 0
        While reader.Read
            If reader.Name = "X" Then
                dx = reader.ReadString
            ElseIf reader.Name = "Y" Then
                dy = reader.ReadString
                ' The array grows by one per point with ReDim Preserve, so n points cost n copies.
                ReDim Preserve deedPNT(count)
                count = count + 1
                deedPNT(count - 1).X = CDbl(dx)
                deedPNT(count - 1).Y = CDbl(dy)
                dx = CStr(0)
                dy = CStr(0)
            End If
        End While
        ReadGeometry = deedPNT
    End Function

    ''' <summary>
    ''' Int floors the half, so negatives work too. For -3, Int(-1.5) is -2 and -4 differs from -3,
    ''' giving True; for 4, Int(2) * 2 = 4, giving False.
    ''' </summary>
    Friend Function IsOdd(ByVal n As Integer) As Boolean
        If Int(n / 2) * 2 <> n Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Expects "POINT (x y)" with exactly one space between the values. For example, "POINT (500000
    ''' 4649776)" gives X = 500000 and Y = 4649776. The strings are read as Doubles with the invariant culture.
    ''' </summary>
    Friend Function GeoListtoPNT2d(ByVal argGeoList As String) As PNT2D
        Dim strArray() As String
        ' If argGeoList has no "(", or fewer than two space-separated values follow it, indexing
        ' throws IndexOutOfRangeException, which reaches the caller.
        strArray = argGeoList.Split("(")
        strArray = strArray(1).Split(" ")
        GeoListtoPNT2d.X = Double.Parse(strArray(0), System.Globalization.CultureInfo.InvariantCulture)
        GeoListtoPNT2d.Y = Double.Parse(strArray(1).TrimEnd(")"), System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads only the text after the first "(". "LINESTRING (1 2, 3 4)" gives "1 2, 3 4)", which
    ''' splits on commas into (1, 2) and (3, 4), with ")" trimmed from each Y. Each pair is trimmed,
    ''' so spaces after commas are allowed. A nested form such as "MULTILINESTRING ((1 2))" leaves
    ''' that text empty, and Double.Parse throws.
    ''' </summary>
    Friend Function GeoListtoPolyline(ByVal argGeoList As String) As PNT2D()
        Dim strArray() As String
        strArray = argGeoList.Split("(")
        Dim str() As String = strArray(1).Split(",")
        Dim i As Integer = 0
        Dim arrUTM(str.Length - 1) As PNT2D
        Dim strPair As String
        For Each strPair In str
            strArray = strPair.Trim.Split(" ")
            arrUTM(i).X = Double.Parse(strArray(0), System.Globalization.CultureInfo.InvariantCulture)
            arrUTM(i).Y = Double.Parse(strArray(1).TrimEnd(")"), System.Globalization.CultureInfo.InvariantCulture)
            i += 1
        Next
        Return arrUTM
    End Function

    ''' <summary>
    ''' Takes only the coordinates after the last "(" and before the next ")", so just the last ring
    ''' is returned. "MULTIPOLYGON (((0 0, 1 0, 1 1, 0 0)), ((5 5, 6 5, 6 6, 5 5)))" gives the four
    ''' points of the second polygon. Y needs no TrimEnd because the split on ")" already removed
    ''' it.
    ''' </summary>
    Friend Function GeoListtoMultipolygon(ByVal argGeoList As String) As PNT2D()
        Dim strArray() As String
        strArray = argGeoList.Split("(")
        strArray = strArray(strArray.Length - 1).Split(")")
        Dim str() As String = strArray(0).Split(",")
        Dim i As Integer = 0
        Dim arrUTM(str.Length - 1) As PNT2D
        Dim strPair As String
        For Each strPair In str
            ' Values must be separated by exactly one space after trimming; two spaces make
            ' strArray(1) empty, and Double.Parse throws.
            strArray = strPair.Trim.Split(" ")
            arrUTM(i).X = Double.Parse(strArray(0), System.Globalization.CultureInfo.InvariantCulture)
            arrUTM(i).Y = Double.Parse(strArray(1), System.Globalization.CultureInfo.InvariantCulture)
            i += 1
        Next
        Return arrUTM
    End Function

End Module
