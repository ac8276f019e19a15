' Holds the application's shared state and the helpers that read or fill it. The globals include
' form and map references, registry-backed keys, map tile templates, projection strings and filter
' polygons. The DataSet helpers post-process the first table of a query result in place: they drop
' listed columns, derive an "_age" or "_length" column, and return the same DataSet. g_PostGIS,
' g_CS and SearchConus read controls on g_Form, so g_Form must be assigned before they run.
' SearchConus also needs g_ZTMapFolder to point at a folder that contains the grids file.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.IO
Imports System.Xml
Imports System.Web
Imports GMap.NET.WindowsForms
Imports GMap.NET
Imports JaldeLix.GalveRio
Imports ZalraDor
Imports IxtaVik.GeoLib
Imports System.Data.OleDb
Imports System.Threading
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Partial Module modJaldeLix
#Region "Globals"
    ''' <summary>
    ''' Both keys stay unset until SetKey assigns them.
    ''' </summary>
    Friend g_EncKey As String
    Friend g_Key As String
    Friend g_Blob As GalveRio.GsGoBlobService
    Friend g_DeviceID As String
    Friend g_RootWebIDPath As String


    Friend SyncLocalFolders As Boolean = False
    Friend g_MediaSync As Boolean = False
    Friend g_FixOrientation As Boolean = True
    Friend g_bytes As Integer = 0
    Friend g_LocalDBName As String = ""
    ''' <summary>
    ''' Cache behind g_PostGIS. While it is empty, every access of g_PostGIS looks for the config
    ''' file again, so a file without a connection entry is re-read each time.
    ''' </summary>
    Private m_PostConnection As String = ""
    ''' <summary>
    ''' Filled only by g_PostGIS, from the entries [layer1] through [layer50], in index order and
    ''' without empty values.
    ''' </summary>
    Friend g_PostLayers As New List(Of String)
    Friend g_PostSRID As String = ""
    Friend g_FieldProject As clsFieldProject = Nothing


    Friend g_pwd As String = ""
    Friend g_DB As String = ""
    Friend g_GsGoErrList As New List(Of GsGoErr)
    Friend g_ChangeList As New List(Of ChangeList)

    Friend g_IsBronze As Boolean = True
    Friend g_Acct As String = ""
    Friend g_GoUID As String = ""
    Friend g_Expires As Date = CDate("1/1/2000")
    Friend g_RootData As String = ""
    Friend g_RootMediaMapFolder As String = ""
    Friend g_IsManager As Boolean = True
    Friend g_GoProject As GoProjectEntity = Nothing
    Friend g_GoPlan As String = ""
    Friend g_AllowODBCEdit As Boolean = True
    Friend g_AllowXMLEdit As Boolean = True
    Friend g_NoLocalSQL As Boolean = False


    Friend g_ODBCList As New List(Of ODBCConnectionInfo)
    ''' <summary>
    ''' Comma-separated column names that FilterSQLiteFields removes from every result. Spaces
    ''' around each name are trimmed before matching.
    ''' </summary>
    Friend g_SQLiteFilterFields As String = ""
    Friend g_SQLiteLySettings As New List(Of clsSQLiteLySettings)


    Friend g_MaxLastCount As Integer = 0
    Friend g_MaxLastUpdated As Date
    Friend g_LinkObject As LinkObject
    Friend g_MediaLog As DataSet = Nothing

    Friend g_ArcGISExportFolder As String = ""
    Friend g_QGISExportFolder As String = ""
    Friend g_SnapshotFolder As String = ""
    Friend g_DeedProject As String = ""

    Friend g_CampusDef As Campus_Default
    Friend g_CustomMap As String

    Friend g_Form As Form1 = Nothing
    Friend g_mapForm As frmZMap = Nothing
    Friend g_ZTMapFolder As String = ""
    Friend g_MapCacheOn As Boolean = False
    Friend g_MaxZoom As Double = 19
    Friend g_Bitmap As Bitmap = Nothing
    Friend g_BitmapMeasure As Bitmap = Nothing
    Friend g_MapLabelsOn As Boolean = False
    Friend g_MapNoImage As Boolean = True
    Friend g_MapPhoto As Boolean = True
    Friend g_MapPano As Boolean = True
    Friend g_ZMapZoom As Integer = 3
    Friend g_ZMapLat As Double = 38
    Friend g_ZMapLng As Double = -84
    ''' <summary>
    ''' Each tile template carries three String.Format placeholders placed in the ArcGIS MapServer
    ''' tile path order (level, row, column), so the caller must pass its arguments in that order.
    ''' </summary>
    Friend g_MapImagery As String = "https://services.arcgisonline.com/arcgis/rest/services/World_Imagery/MapServer/tile/{0}/{1}/{2}"
    Friend g_MapKyBaseMap As String = "https://kygisserver.ky.gov/arcgis/rest/services/WGS84WM_Services/Ky_TCM_Base_WGS84WM/MapServer/tile/{0}/{1}/{2}"
    Friend g_MapTnImagery As String = "https://tnmap.tn.gov/arcgis/rest/services/BASEMAPS/IMAGERY_WEB_MERCATOR/MapServer/tile/{0}/{1}/{2}"
    Friend g_MapKYAPED2019 As String = "https://kygisserver.ky.gov/arcgis/rest/services/WGS84WM_Services/Ky_Imagery_2019_6IN_WGS84WM/MapServer/tile/{0}/{1}/{2}"
    Friend g_GsViewerExe As String = ""

    ''' <summary>
    ''' Some entries pair a display label with PROJ text, split by "|". g_3857 and g_4326 hold only
    ''' PROJ text. The separator is followed by a space in some entries and not in others, so split
    ''' parts need trimming before use.
    ''' </summary>
    Friend g_KYSZProj4 As String = "Kentucky Single Zone (3089)| +proj=lcc +lat_1=37.08333333333334 +lat_2=38.66666666666666 +lat_0=36.33333333333334 +lon_0=-85.75 +x_0=1500000 +y_0=999999.9998983998 +ellps=GRS80 +datum=NAD83 +to_meter=0.3048006096012192 +no_defs "
    Friend g_TNSZProj4 As String = "NAD83_2011 / Tennessee _ftUS (6576)|+proj=lcc +lat_1=36.4166666666667 +lat_2=35.25 +lat_0=34.3333333333333 +lon_0=-86 +x_0=600000 +y_0=0 +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +units=us-ft +no_defs"
    Friend g_3857 As String = "+proj=merc +a=6378137 +b=6378137 +lat_ts=0.0 +lon_0=0.0 +x_0=0.0 +y_0=0 +k=1.0 +units=m +nadgrids=@null +wktext +no_defs"
    Friend g_4326 As String = "+proj=longlat +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +no_defs"
    Friend g_WebMercatorString As String = "Web Mercator (3857) | +proj=merc +a=6378137 +b=6378137 +lat_ts=0.0 +lon_0=0.0 +x_0=0.0 +y_0=0 +k=1.0 +units=m +nadgrids=@null +wktext +no_defs"

    ''' <summary>
    ''' Declared without a type, so these are Object variables that start as empty strings.
    ''' </summary>
    Friend g_ProjectionDefault = ""
    Friend g_ProjectionGlobal = ""

    Friend g_FilterPolygon As GMapPolygon = Nothing
    Friend g_FilterPolygons As List(Of GMapPolygon) = Nothing
    Friend g_FilterPolygonMax As List(Of PNT2D) = Nothing
    Friend g_FilterPolygonMin As List(Of PNT2D) = Nothing

    Friend g_hasInternet As Boolean = False
    Friend g_GoContainer As GoContainer = Nothing

#End Region

#Region "Methods"
    Friend Sub SetKey()
        Try
            g_Key = "<key>"
            g_EncKey = "<enc-key>"
        Catch ex As Exception
        End Try

        ' Reads a per-user registry setting. On first run the value is empty, so the code seeds it
        ' from GenerateRandomNumber plus a fixed suffix and saves it, and later runs reuse that
        ' value. The value is not kept in any global; the call only makes sure the setting exists.
        Dim str0 As String = GetSetting("DalneRex GO", "AM Tools", "abcd", "")
        If str0 = "" Then
            str0 = GenerateRandomNumber() & "dalnerex"
            SaveSetting("DalneRex GO", "AM Tools", "abcd", str0)
        End If
    End Sub
    Friend Function HaveInternetConnection() As Boolean
        Try
            ' Any ping failure, such as no network or a name that cannot be resolved, lands in the
            ' Catch and yields False. The call blocks the calling thread until a reply arrives or
            ' the ping times out.
            Return My.Computer.Network.Ping("www.google.com")
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Removes columns from the first table in place and returns the same DataSet. The global list
    ''' is applied first, then the optional per-layer list in the same comma format. For example,
    ''' "id, owner" removes "id" and "owner" if they exist. Names that are not present are skipped.
    ''' An exception stops removal at that point, but the partly filtered DataSet is still returned.
    ''' </summary>
    Friend Function FilterSQLiteFields(argDS As DataSet, Optional argLyFilter As String = "") As DataSet
        Dim arrfields() As String = g_SQLiteFilterFields.Split(",")
        Try
            Dim strField As String
            For Each strField In arrfields
                If DataTableColumnExists(argDS.Tables(0), strField.Trim) Then
                    argDS.Tables(0).Columns.Remove(strField.Trim)
                End If
            Next

            If argLyFilter <> "" Then
                Dim arrfields2() As String = argLyFilter.Split(",")
                For Each strField2 In arrfields2
                    If DataTableColumnExists(argDS.Tables(0), strField2.Trim) Then
                        argDS.Tables(0).Columns.Remove(strField2.Trim)
                    End If
                Next
            End If

        Catch ex As Exception
        End Try
        Return argDS
    End Function
    ''' <summary>
    ''' Adds an Integer "_age" column set to the current year minus the value in the argYear column.
    ''' It only runs when argYear is non-empty, the table has rows and that column exists. If the
    ''' table already has "_age", Columns.Add throws, the Catch absorbs it, and the DataSet comes
    ''' back unchanged.
    ''' </summary>
    Friend Function AddSQLiteAgeField(argDS As DataSet, argYear As String) As DataSet
        If argYear <> "" Then
            If argDS.Tables(0).Rows.Count > 0 Then
                Try
                    If DataTableColumnExists(argDS.Tables(0), argYear) Then
                        Dim dt As Date = Date.Now
                        Dim yr As Integer = dt.Year
                        argDS.Tables(0).Columns.Add("_age", GetType(Integer))
                        For Each drown As DataRow In argDS.Tables(0).Rows
                            Dim dage As Double
                            ' Every row starts at -1, so null or non-numeric years keep -1. A year
                            ' thirty years back gives 30. A stored 0 gives the current year
                            ' itself, which exceeds 120 and so becomes -1. A future year gives a
                            ' negative age and is kept.
                            drown.Item("_age") = -1
                            If Not IsDBNull(drown.Item(argYear)) Then
                                If IsNumeric(drown.Item(argYear)) Then
                                    dage = yr - drown.Item(argYear)
                                    If dage > 120 Then dage = -1
                                    drown.Item("_age") = CInt(dage)
                                End If

                            End If
                        Next
                    End If

                Catch ex As Exception
                End Try
            End If
        End If
        Return argDS

    End Function
    ''' <summary>
    ''' The first row's wkt_geometry decides whether "_length" is added at all. If that row is not a
    ''' line, no rows are measured, even if later rows are lines. Inside the loop, a row of any
    ''' other geometry type keeps DBNull in "_length".
    ''' </summary>
    Friend Function AddSQLiteLengthField(argDS As DataSet) As DataSet
        If argDS.Tables(0).Rows.Count > 0 Then
            Try
                Dim dr As DataRow = argDS.Tables(0).Rows(0)
                Dim strGeoType As String
                strGeoType = CStr(dr.Item("wkt_geometry"))
                ' "multilinestring" does not start with "linestring", so the two prefixes never
                ' overlap. Each row goes to exactly one parser: single lines to GeoListtoPolyline
                ' and multi-lines to GeoListtoPolygon.
                If strGeoType.ToLower.StartsWith("linestring") Or strGeoType.ToLower.StartsWith("multilinestring") Then
                    Dim arrGeometry() As PNT2D
                    argDS.Tables(0).Columns.Add("_length", GetType(Double))
                    For Each drown As DataRow In argDS.Tables(0).Rows
                        arrGeometry = Nothing
                        ' A DBNull geometry makes CStr throw, which ends the loop through the
                        ' Catch. Rows measured before that point keep their lengths.
                        strGeoType = CStr(drown.Item("wkt_geometry"))
                        If strGeoType.ToLower.StartsWith("linestring") Then
                            arrGeometry = GeoListtoPolyline(strGeoType)
                        ElseIf strGeoType.ToLower.StartsWith("multilinestring") Then
                            arrGeometry = GeoListtoPolygon(strGeoType)
                        End If
                        If arrGeometry IsNot Nothing Then drown.Item("_length") = MeasureDistanceLL2(arrGeometry)
                    Next
                End If
            Catch ex As Exception
            End Try
        End If

        Return argDS
    End Function

    ''' <summary>
    ''' Reads the PostGIS config lazily from the "_postgis" subfolder of the export folder shown on
    ''' g_Form. It also fills g_PostSRID and g_PostLayers as side effects, so read this property
    ''' before using those two. The existence check runs outside the Try, so g_Form must be set
    ''' before the first access.
    ''' </summary>
    Friend ReadOnly Property g_PostGIS As String
        Get
            If m_PostConnection = "" Then
                If System.IO.File.Exists(g_Form.txtExportFolder.Text & "\_postgis\gsgo-postgis.cfg") Then
                    Try
                        m_PostConnection = ReadINI(g_Form.txtExportFolder.Text & "\_postgis\gsgo-postgis.cfg", "[connection]")
                        g_PostSRID = ReadINI(g_Form.txtExportFolder.Text & "\_postgis\gsgo-postgis.cfg", "[srid]")
                        g_PostLayers.Clear()
                        Dim i As Integer = 1
                        Dim strPostLayer As String
                        ' Every index from 1 to 50 is probed, so gaps are allowed. For example,
                        ' entries 1 and 3 alone still yield two layers, and anything past
                        ' [layer50] is ignored.
                        Do Until i > 50
                            strPostLayer = ""
                            strPostLayer = ReadINI(g_Form.txtExportFolder.Text & "\_postgis\gsgo-postgis.cfg", "[layer" & i.ToString & "]")
                            If strPostLayer <> "" Then
                                g_PostLayers.Add(strPostLayer)
                            End If
                            i += 1
                        Loop
                    Catch ex As Exception
                    End Try
                End If
            End If


            Return m_PostConnection
        End Get
    End Property

    ''' <summary>
    ''' Builds an ODBC connection string whose server comes from the IPSSVR registry value. When
    ''' that value is missing, the Server part is empty.
    ''' </summary>
    Friend ReadOnly Property g_IPS As String
        Get
            Dim strConn, strInst, strPwd As String
            strConn = GetSetting("DalneRex GO", "AM Tools", "IPSSVR", "")

            strInst = "sqlhost.example\"
            strPwd = "<password>"
            Return "Driver={SQL Server};Server=" & strConn & ";Database=ips_assessment;Uid=ixtavik;Pwd=<password>;Encrypt=no;Connection Timeout=60;"
        End Get
    End Property
    ''' <summary>
    ''' The computer name and SQL instance text are joined with nothing between them. A named
    ''' instance must therefore include its own backslash: "PC1" plus "\SQLEXPRESS" gives
    ''' "PC1\SQLEXPRESS". A non-empty alternate password on the form overrides the default.
    ''' </summary>
    Friend ReadOnly Property g_CS As String
        Get
            Dim strInst As String = ""
            Dim strServer As String = ""
            Dim strAltPwd As String = "<sa-password>"

            ' If g_Form or its controls are unavailable, the Catch leaves the defaults in place,
            ' and the string is returned with an empty server.
            Try
                strInst = g_Form.txtSQLInstance.Text
                strServer = g_Form.txtComputerName.Text
                If g_Form.txtAltPwd.Text <> "" Then
                    strAltPwd = g_Form.txtAltPwd.Text
                End If
            Catch ex As Exception
            End Try

            Return "Driver={SQL Server};Server=" & strServer & strInst & ";Database=MASTER;Uid=sa;Pwd=" & strAltPwd & ";Encrypt=no;Connection Timeout=60;"

        End Get
    End Property

    ''' <summary>
    ''' Clears one level deep. It deletes files in the folder and in each direct subfolder, then
    ''' tries to remove each subfolder. A subfolder that still holds its own subfolders is not
    ''' empty, so Directory.Delete throws and the Catch skips it. A missing folder makes GetFiles
    ''' throw, so nothing happens.
    ''' </summary>
    Friend Sub ClearPointCloudFolder(argFolder As String)
        Try
            Dim strFile As String
            Dim files() As String
            Dim folder As String
            Dim folders() As String
            Dim strFolder As String
            Dim strFile2 As String
            folder = argFolder
            files = System.IO.Directory.GetFiles(folder)
            For Each strFile In files
                DeleteFile2(strFile)
            Next
            folders = System.IO.Directory.GetDirectories(folder)
            For Each strFolder In folders
                files = System.IO.Directory.GetFiles(strFolder)
                For Each strFile2 In files
                    DeleteFile2(strFile2)
                Next
                Try
                    System.IO.Directory.Delete(strFolder)
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Deletes only the top-level files and leaves subfolders and their contents in place. A
    ''' missing folder is ignored through the Catch.
    ''' </summary>
    Friend Sub ClearFolder(argFolder As String)
        Try
            Dim strFile As String
            Dim files() As String
            Dim folder As String
            folder = argFolder
            files = System.IO.Directory.GetFiles(folder)
            For Each strFile In files
                DeleteFile2(strFile)
            Next
        Catch ex As Exception
        End Try

    End Sub

    Friend Function CanElevate() As Boolean
        Dim ac As AdminCheck = New AdminCheck
        Return ac.CanElevateToAdmin
    End Function
    ''' <summary>
    ''' Win32 imports. GetWindow walks the window order using the GW_ command codes below.
    ''' </summary>
    Public Declare Function GetWindowDC Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer
    Public Declare Function GetWindow Lib "user32" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer
    Public Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Long

    ''' <summary>
    ''' These values match the Win32 GetWindow command codes and must not be renumbered.
    ''' </summary>
    Public Const GW_CHILD As Integer = 5
    Public Const GW_HWNDFIRST As Integer = 0
    Public Const GW_HWNDLAST As Integer = 1
    Public Const GW_HWNDNEXT As Integer = 2
    Public Const GW_HWNDPREV As Integer = 3

    ''' <summary>
    ''' Finds the grid cell for an area of interest. It reads an AOI polygon and probe point from
    ''' argXML, finds grid cells whose bounding box contains the point, and returns column 0 of the
    ''' first such cell whose polygon meets both the AOI and one of the feature geometries in
    ''' argXML. It returns "" when that first cell meets the AOI but no feature does. It returns
    ''' Nothing when no cell qualifies or either file is missing.
    ''' </summary>
    Friend Function SearchConus(argXML As String) As String
        If System.IO.File.Exists(argXML) Then
            Dim dxml As New DataSet
            dxml.ReadXml(argXML, XmlReadMode.ReadSchema)

            Dim xGeom As Object = dxml.Tables(1).Rows(0).Item("geometry")
            Dim memStream2 As IO.Stream = New MemoryStream(StrToByteArray(CStr(xGeom)))
            Dim tr2 As New XmlTextReader(memStream2)
            Dim x, y As Double
            Dim arr As New List(Of PNT2D)
            Dim strx As String = "", stry As String = ""
            ' A point is added only when a Y element is read, paired with the most recent X. Both
            ' holders then reset to 0, so a Y without a fresh X gets X = 0.
            Do While tr2.Read
                If tr2.Name = "X" Then
                    strx = tr2.ReadString
                ElseIf tr2.Name = "Y" Then
                    stry = tr2.ReadString
                    Dim pt As PNT2D
                    pt.X = strx
                    pt.Y = stry
                    arr.Add(pt)
                    strx = 0
                    stry = 0
                End If
            Loop
            tr2 = Nothing

            Dim ptList As New List(Of DotSpatial.Topology.Point)
            Dim arrPts(arr.Count - 1) As PNT2D
            For i As Integer = 0 To arr.Count - 1
                arrPts(i).X = arr(i).X
                arrPts(i).Y = arr(i).Y
                ptList.Add(New DotSpatial.Topology.Point(arrPts(i).X, arrPts(i).Y))
            Next
            ' Repeats the first point because a DotSpatial LinearRing must be closed. This also
            ' means the AOI geometry needs at least one point; with none, arrPts(0) is out of
            ' range and the exception reaches the caller.
            ptList.Add(New DotSpatial.Topology.Point(arrPts(0).X, arrPts(0).Y))
            Dim aoiLinear As New DotSpatial.Topology.LinearRing(ptList)
            Dim aoiPoly As New DotSpatial.Topology.Polygon(aoiLinear)
            ' The probe point comes from the first feature row of argXML. The AOI ring comes from
            ' the first row of the second table.
            x = dxml.Tables(0).Rows(0).Item("x1")
            y = dxml.Tables(0).Rows(0).Item("y1")

            g_Form.Cursor = Cursors.WaitCursor
            If System.IO.File.Exists(g_ZTMapFolder & "\grids\conus_parts.shp.gse.xml") Then
                Dim ds As DataSet = New DataSet
                ds.ReadXml(g_ZTMapFolder & "\grids\conus_parts.shp.gse.xml", XmlReadMode.ReadSchema)
                For Each dr As DataRow In ds.Tables(0).Rows
                    Dim fldxmin, fldxmax, fldymin, fldymax As Double
                    fldxmin = CDbl(dr.Item("minx"))
                    fldxmax = CDbl(dr.Item("maxx"))
                    fldymin = CDbl(dr.Item("miny"))
                    fldymax = CDbl(dr.Item("maxy"))
                    Dim fldcenter As New PNT2D
                    fldcenter.X = (fldxmax + fldxmin) / 2
                    fldcenter.Y = (fldymax + fldymin) / 2
                    Dim bFoundX As Boolean = False
                    ' The comparisons are strict, so a point lying exactly on a cell's edge
                    ' matches no cell. For example, y equal to miny skips that cell.
                    If y > fldymin And y < fldymax Then
                        If x > fldxmin And x < fldxmax Then
                            bFoundX = True
                        End If
                    End If
                    If bFoundX Then
                        xGeom = dr.Item("geometry")
                        Dim arrGeom() As PNT2D = GetPNTF(CStr(xGeom))
                        ptList.Clear()

                        For i As Integer = 0 To arrGeom.Count - 1
                            ptList.Add(New DotSpatial.Topology.Point(arrGeom(i).X, arrGeom(i).Y))
                        Next


                        Dim linPtsx As New DotSpatial.Topology.LinearRing(ptList)
                        Dim polygonx As New DotSpatial.Topology.Polygon(linPtsx)
                        Dim icntx As Integer
                        icntx += 1
                        Dim bfound As Boolean = False
                        bfound = aoiPoly.Intersects(polygonx)
                        ' The search ends at the first cell whose box holds the point and whose
                        ' polygon meets the AOI. Later cells are never examined, even when this
                        ' cell yields "".
                        If bfound Then
                            'FOUND BLOCK
                            Dim ptListItx As New List(Of DotSpatial.Topology.Point)
                            Dim bFoundItx As Boolean = False

                            '### AOI Search
                            For Each drItx As DataRow In dxml.Tables(0).Rows
                                xGeom = drItx.Item("geometry")
                                arrGeom = GetPNTF(CStr(xGeom))
                                ptListItx.Clear()
                                For i As Integer = 0 To arrGeom.Count - 1
                                    ptListItx.Add(New DotSpatial.Topology.Point(arrGeom(i).X, arrGeom(i).Y))
                                Next
                                Dim linPtsItx As New DotSpatial.Topology.LinearRing(ptListItx)
                                Dim polygonItx As New DotSpatial.Topology.Polygon(linPtsItx)
                                bfound = polygonItx.Intersects(polygonx)
                                If bfound Then
                                    'FOUND BLOCK
                                    bFoundItx = True
                                    Exit For
                                End If
                            Next

                            If bFoundItx Then
                                SearchConus = dr(0).ToString
                                Exit Function
                            Else
                                SearchConus = ""
                                Exit Function
                            End If

                        End If
                    End If
                Next
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Rotates the image by angle degrees about offset, using the GDI+ RotateTransform. The result
    ''' keeps the source's width and height, so any rotation other than a multiple of 180 degrees
    ''' clips corners. Uncovered areas stay transparent in the new bitmap. For example, offset (w/2,
    ''' h/2) with angle 90 turns a non-square image a quarter turn about its centre, and part of it
    ''' is cut off.
    ''' </summary>
    Friend Function RotateImage(ByRef image As System.Drawing.Image, ByVal offset As PointF, ByVal angle As Decimal) As Bitmap
        If image Is Nothing Then
            Throw New ArgumentNullException("image")
        End If

        'create a new empty bitmap to hold rotated image
        Dim rotatedBmp As Bitmap = New Bitmap(image.Width, image.Height)
        ' Copying the source DPI keeps DrawImage at a 1:1 pixel scale. With a different
        ' resolution, drawing at a point would rescale the image.
        rotatedBmp.SetResolution(image.HorizontalResolution, image.VerticalResolution)

        'make a graphics object from the empty bitmap
        Dim g As Graphics = Graphics.FromImage(rotatedBmp)

        'Put the rotation point in the "center" of the image
        g.TranslateTransform(offset.X, offset.Y)

        'rotate the image
        g.RotateTransform(angle)

        'move the image back
        g.TranslateTransform(-offset.X, -offset.Y)

        g.DrawImage(image, New PointF(0, 0))
        g.Dispose()

        Return rotatedBmp
    End Function

    ''' <summary>
    ''' Looks up a string column by caption, ignoring case. Columns of other types are skipped even
    ''' if the caption matches. The result is MaxLength, which is -1 when no limit was set. The
    ''' function also returns -1 when no column matches or the schema has no table.
    ''' </summary>
    Friend Function GetColMaxLength(ByVal argColName As String, ByVal argDsSchema As DataSet) As Integer
        Try
            For Each dc As DataColumn In argDsSchema.Tables(0).Columns
                Dim strDataType As String
                strDataType = dc.DataType.Name.ToLower
                If strDataType = "string" Then
                    If dc.Caption.ToLower = argColName.ToLower Then
                        Return dc.MaxLength
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
        Return -1

    End Function
    Friend Function Is64Bit() As Boolean
        ' Reports the bitness of the operating system, not of this process. A 32-bit process on
        ' 64-bit Windows still gets True.
        Return Environment.Is64BitOperatingSystem
    End Function
End Module
