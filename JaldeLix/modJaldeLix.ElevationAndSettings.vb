' Provides elevation lookups against three state ArcGIS REST identify services, a general table
' loader for CSV, Access and ODBC sources, map settings kept in a local gosettings.xml that is
' synced to blob storage, and conversion of XML point lists into WKT geometry text. GetMapSetting
' reads through GetMapSettingDS, which loads the local file or asks CheckforMapSettings to build
' and upload a default one. GetMapSettingDS deletes a copy it cannot read and has it rebuilt.
' Geometry moves from GetPNTF, which parses X/Y elements into a PNT2D array, to GetGeomList, which
' passes them to PointstoList22 for the WKT text.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Data.SqlClient
Imports DotSpatial.Projections
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports JaldeLix.GalveRio
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports System.Web
Imports System.Media

Partial Module modJaldeLix

    ''' <summary>
    ''' Returns the first string value that follows a "value" property in the identify response. On
    ''' any failure, or when no such string is found, the result is "NoData".
    ''' </summary>
    Friend Function GetIllinoisElevation(argLat As String, argLong As String) As String
        Try
            Dim oResponse As HttpWebResponse = Nothing

            Dim sGeometry As String = "https://data.isgs.illinois.edu/arcgis/rest/services/Elevation/IL_Statewide_Lidar_DEM_WGS/ImageServer/identify?geometry=%7B%0D%0A%22x%22+%3A+[XLONG]%2C+%22y%22+%3A+[YLAT]%2C+%22spatialReference%22+%3A+%7B%22wkid%22+%3A+4326%7D%0D%0A%7D&geometryType=esriGeometryPoint&mosaicRule=&renderingRule=&pixelSize=&time=&returnGeometry=false&returnCatalogItems=false&f=pjson"

            ' Placeholders are replaced verbatim, so callers must pass dot-decimal text; longitude
            ' becomes x and latitude y, for example argLong "-88.2" and argLat "40.1" give x
            ' -88.2, y 40.1 in WGS84 (wkid 4326).
            sGeometry = sGeometry.Replace("[XLONG]", argLong)
            sGeometry = sGeometry.Replace("[YLAT]", argLat)

            Dim oRequest As HttpWebRequest = WebRequest.Create(sGeometry)
            oResponse = oRequest.GetResponse
            Dim sr As StreamReader = New StreamReader(oResponse.GetResponseStream())
            Dim sReceived As String = sr.ReadToEnd()
            sr.Close()
            oResponse.Close()
            Dim split As String() = sReceived.Split(New Char() {","c})
            Debug.WriteLine(sReceived)

            Dim bGetvalue As Boolean = False
            Dim reader As New JsonTextReader(New StringReader(sReceived))
            ' Tokens such as StartObject carry no Value and are skipped. After any property named
            ' "value", the first later String token is returned. A numeric token is passed over
            ' and scanning continues, because the flag is never reset.
            While reader.Read()
                If reader.Value IsNot Nothing Then
                    If bGetvalue = True Then
                        If reader.TokenType.ToString() = "String" Then
                            GetIllinoisElevation = reader.Value.ToString()
                            ' Exit Function returns the value already assigned to the function
                            ' name.
                            Exit Function

                        End If
                    Else
                        If reader.TokenType.ToString() = "PropertyName" Then
                            If reader.Value.ToString() = "value" Then
                                bGetvalue = True

                            End If
                        End If
                    End If

                End If
            End While

        Catch ex As Exception

        End Try

        ' Reached when the request or parsing throws, or when no string follows a "value"
        ' property.
        Return "NoData"
    End Function

    ''' <summary>
    ''' Queries a MapServer identify endpoint rather than an ImageServer, giving the point's spatial
    ''' reference through sr=4326, a one-pixel tolerance and a whole-world map extent. Parsing and
    ''' the "NoData" fallback match GetIllinoisElevation.
    ''' </summary>
    Friend Function GetOhioElevation(argLat As String, argLong As String) As String
        Try

            Dim oResponse As HttpWebResponse = Nothing
            Dim sGeometry As String = "https://gis5.oit.ohio.gov/ArcGIS/rest/services/OSIP_DEM_2.5/MapServer/identify?geometryType=esriGeometryPoint&geometry=%7Bx%3A+[XLONG]%2C+y%3A+[YLAT]%7D&sr=4326&layers=&time=&layerTimeOptions=&layerdefs=&tolerance=1&mapExtent=-180%2C-90%2C180%2C90&imageDisplay=100%2C100%2C100%2C100&returnGeometry=false&maxAllowableOffset=&f=pjson"

            sGeometry = sGeometry.Replace("[XLONG]", argLong)
            sGeometry = sGeometry.Replace("[YLAT]", argLat)

            Dim oRequest As HttpWebRequest = WebRequest.Create(sGeometry)
            oResponse = oRequest.GetResponse
            Dim sr As StreamReader = New StreamReader(oResponse.GetResponseStream())
            Dim sReceived As String = sr.ReadToEnd()
            sr.Close()
            oResponse.Close()
            Dim split As String() = sReceived.Split(New Char() {","c})
            Debug.WriteLine(sReceived)

            Dim bGetvalue As Boolean = False
            Dim reader As New JsonTextReader(New StringReader(sReceived))
            While reader.Read()
                If reader.Value IsNot Nothing Then
                    If bGetvalue = True Then
                        If reader.TokenType.ToString() = "String" Then
                            ' Returns the first string token after a "value" property name, as the
                            ' Illinois lookup does.
                            Return reader.Value.ToString

                        End If
                    Else
                        If reader.TokenType.ToString() = "PropertyName" Then
                            If reader.Value.ToString() = "value" Then
                                bGetvalue = True

                            End If
                        End If
                    End If

                End If
            End While

        Catch ex As Exception

        End Try
        Return "NoData"
    End Function

    ''' <summary>
    ''' Same request shape and response scan as GetIllinoisElevation, aimed at a different
    ''' ImageServer; returns "NoData" on any failure or when no string value is found.
    ''' </summary>
    Friend Function GetKYAPEDElevation(argLat As String, argLong As String) As String
        Try

            Dim oResponse As HttpWebResponse = Nothing

            Dim sGeometry As String = "https://kyraster.ky.gov/arcgis/rest/services/ElevationServices/Ky_DEM_KYAPED_5FT/ImageServer/identify?geometry=%7B%0D%0A%22x%22+%3A+[XLONG]%2C+%22y%22+%3A+[YLAT]%2C+%22spatialReference%22+%3A+%7B%22wkid%22+%3A+4326%7D%0D%0A%7D&geometryType=esriGeometryPoint&mosaicRule=&renderingRule=&pixelSize=&time=&returnGeometry=false&returnCatalogItems=false&f=pjson"

            sGeometry = sGeometry.Replace("[XLONG]", argLong)
            sGeometry = sGeometry.Replace("[YLAT]", argLat)

            Dim oRequest As HttpWebRequest = WebRequest.Create(sGeometry)
            oResponse = oRequest.GetResponse
            Dim sr As StreamReader = New StreamReader(oResponse.GetResponseStream())
            Dim sReceived As String = sr.ReadToEnd()
            sr.Close()
            oResponse.Close()
            Dim split As String() = sReceived.Split(New Char() {","c})
            Debug.WriteLine(sReceived)

            Dim bGetvalue As Boolean = False
            Dim reader As New JsonTextReader(New StringReader(sReceived))
            While reader.Read()
                If reader.Value IsNot Nothing Then
                    If bGetvalue = True Then
                        If reader.TokenType.ToString() = "String" Then
                            Return reader.Value.ToString

                        End If
                    Else
                        If reader.TokenType.ToString() = "PropertyName" Then
                            If reader.Value.ToString() = "value" Then
                                bGetvalue = True

                            End If
                        End If
                    End If

                End If
            End While

        Catch ex As Exception

        End Try
        Return "NoData"
    End Function

    ''' <summary>
    ''' Chooses the driver from the suffix of argCN. A .csv path uses the Jet text provider, a .mdb
    ''' path uses the Access ODBC driver, and anything else is used as a complete ODBC connection
    ''' string. Callers must check for Nothing, because every failed fill returns Nothing instead of
    ''' an empty DataSet.
    ''' </summary>
    Friend Function GetODBCDataSet(argCN As String, argSQL As String, argTableName As String) As DataSet
        Dim oAdapter As Odbc.OdbcDataAdapter

        Dim ds As New DataSet
        Dim sConnectionString As String = ""

        If argCN.ToLower.EndsWith(".csv") Then
            Dim sFileName As String
            Dim sFolder As String
            ' sFileName and sFolder are expected to be filled from argCN here, because both are
            ' used below.
            GetFileName(argCN, sFileName, sFolder)
            ' With the Jet text provider, the folder is the data source and each CSV file in it
            ' acts as a table, with the first row read as headers.
            sConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & sFolder & ";Extended Properties=""Text;HDR=YES;FMT=Delimited"""
            Try
                ' Mono has no OLE DB: its connection throws when built and again when collected.
                If Type.GetType("Mono.Runtime") IsNot Nothing Then Throw New NotSupportedException("Jet OLE DB")
                Dim cAdapter As New OleDb.OleDbDataAdapter
                cAdapter.SelectCommand = New OleDb.OleDbCommand(argSQL, New OleDb.OleDbConnection(sConnectionString))
                ' The result table is named from argTableName, lowercased with ".csv" removed, so
                ' "Wells.CSV" becomes "wells".
                cAdapter.Fill(ds, argTableName.ToLower.Replace(".csv", ""))
                cAdapter.Dispose()
            Catch ex As Exception
                ds = Nothing
            End Try

        Else

            If argCN.ToLower.EndsWith(".mdb") Then
                Dim sFileName As String
                Dim sFolder As String
                GetFileName(argCN, sFileName, sFolder)
                ' Any trailing backslash is trimmed from DEFAULTDIR, and DBQ names the database
                ' file in that folder.
                sConnectionString = ("DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" + sFolder.TrimEnd("\"c) + ";DBQ=" + sFileName + ";")
                oAdapter = New Odbc.OdbcDataAdapter()
                Try
                    oAdapter.SelectCommand = New Odbc.OdbcCommand(argSQL, New Odbc.OdbcConnection(sConnectionString))
                    oAdapter.Fill(ds, argTableName)
                    oAdapter.SelectCommand.Connection.Dispose()
                    oAdapter.Dispose()
                Catch ex As Exception
                    ds = Nothing
                End Try
            Else
                oAdapter = New Odbc.OdbcDataAdapter()
                Try
                    oAdapter.SelectCommand = New Odbc.OdbcCommand(argSQL, New Odbc.OdbcConnection(argCN))
                    oAdapter.Fill(ds, argTableName)
                    oAdapter.Dispose()
                    GC.Collect()
                Catch ex As Exception
                    ds = Nothing
                    oAdapter.Dispose()
                    oAdapter = Nothing
                    GC.Collect()
                End Try
                ' For these hosts the transferred size is estimated at 30 bytes per cell. For
                ' example, 100 rows by 5 columns adds 15000 to g_bytes. When ds is Nothing or has
                ' no table, the handler swallows the error and nothing is counted.
                If argCN.ToLower.Contains(".cloudapp.net") Then
                    'sending data up to web server - count bytes
                    Try
                        Dim iData As Integer = ds.Tables(0).Rows.Count * ds.Tables(0).Columns.Count * 30
                        g_bytes += iData

                    Catch ex As Exception

                    End Try

                End If
            End If
        End If
        Return ds

    End Function

    ''' <summary>
    ''' Non-managers get an empty DataSet with no tables. Managers get the local gosettings.xml,
    ''' which is created first when missing. If reading fails, the local file and its blob copy are
    ''' deleted and rebuilt, and Nothing is returned for this call.
    ''' </summary>
    Friend Function GetMapSettingDS() As DataSet
        Dim ds As New DataSet
        Dim sPath As String = CheckforSlash(g_RootWebIDPath) & "gosettings.xml"
        Try
            If g_IsManager = False Then

            Else
                If IO.File.Exists(sPath) Then
                    ds.ReadXml(sPath)

                Else
                    ' CheckforMapSettings only writes the file when no gosettings.xml blob exists,
                    ' so this ReadXml can still throw and lead to the rebuild in the handler.
                    CheckforMapSettings(g_GoProject.GoProjectID.ToLower)
                    ds.ReadXml(sPath)
                End If

            End If

            Return ds

        Catch ex As Exception
            If IO.File.Exists(sPath) Then
                IO.File.Delete(sPath)
                g_Blob.DeleteBlob(g_GoProject.GoProjectID, "gosettings.xml")
            End If
            CheckforMapSettings(g_GoProject.GoProjectID.ToLower)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Matching is case-insensitive. The Mapsettings table is searched first and Managersettings
    ''' only when nothing matched, and within a table the last matching row wins. An empty or
    ''' Nothing DataSet throws on Tables(0), and the handler then returns an empty string. argDoc is
    ''' not read here.
    ''' </summary>
    Friend Function GetMapSetting(argSetting As String, Optional argDoc As String = "") As String
        Try
            Dim sReturn As String = ""
            Dim ds As DataSet = GetMapSettingDS()
            Dim bSearching As Boolean = True
            Dim dread As DataTableReader = ds.Tables(0).CreateDataReader

            While dread.Read
                If dread(0).ToString.ToUpper = argSetting.ToUpper Then
                    ' A DBNull value cannot convert to String, so such a row throws and the outer
                    ' handler returns "".
                    sReturn = dread(1)
                    bSearching = False

                End If
            End While
            If bSearching Then
                ' A file holding only Mapsettings has no Tables(1), so an unmatched key throws
                ' here and ends up as "".
                dread = ds.Tables(1).CreateDataReader
                While dread.Read
                    If dread(0).ToString.ToUpper = argSetting.ToUpper Then
                        sReturn = dread(1)
                        bSearching = False

                    End If
                End While

            End If

            ds.Dispose()
            ds = Nothing

            Dim sGosetting As String = ""
            Try
                ' For these three keys a non-empty project property overrides the file. For
                ' example, a file value "18" for MaxZoomLevel is replaced by a project value "20".
                ' When g_GoProject is Nothing, the handler leaves the file value in place.
                Select Case argSetting.ToLower
                    Case "startuplatlng"
                        sGosetting = g_GoProject.StartupLatLng

                    Case "maxzoomlevel"
                        sGosetting = g_GoProject.MaxZoomLevel

                    Case "startuplevel"
                        sGosetting = g_GoProject.StartupLevel

                End Select
            Catch ex As Exception
                sGosetting = ""
            End Try

            If sGosetting <> "" Then
                sReturn = sGosetting
            End If

            Return sReturn

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Does nothing unless the blob store is connected, and builds defaults only when the project's
    ''' blob listing has no gosettings.xml under any casing. When it builds them, it overwrites any
    ''' local copy and uploads the new file.
    ''' </summary>
    Friend Sub CheckforMapSettings(argProjectID As String)
        Try
            If g_Blob.IsConnected = False Then Exit Sub

            Dim glist As List(Of GoCloudBlob) = g_Blob.QueryBlobs(argProjectID)
            Dim bFound As Boolean = False
            For Each o As GoCloudBlob In glist
                If o.Name.ToLower = "gosettings.xml" Then
                    bFound = True
                End If
            Next

            If bFound = False Then
                Dim ds As New DataSet
                ds.Tables.Add("Mapsettings")
                ds.Tables(0).Columns.Add("Setting")
                ds.Tables(0).Columns.Add("SettingValue")

                Dim row As DataRow = ds.Tables(0).Rows.Add()
                row(0) = "StartupLatLng"
                ' Default view for a new project: centre "38.0,-84.0", zoom level 10 and maximum
                ' zoom 18. The same values are used for the project properties in the Nothing
                ' branch.
                row(1) = "38.0,-84.0"

                row = ds.Tables(0).Rows.Add()
                row(0) = "StartupLevel"
                row(1) = "10"

                row = ds.Tables(0).Rows.Add()
                row(0) = "MaxZoomLevel"
                row(1) = "18"

                row = ds.Tables(0).Rows.Add()
                row(0) = "Description"
                row(1) = "DalneRex Go Map"

                row = ds.Tables(0).Rows.Add()
                row(0) = "GoPlan"
                If g_GoProject Is Nothing Then
                    row(1) = g_Blob.GoUser.MapSyncType
                    ' The root path is built from the data root, user ID and project ID only when
                    ' no path has been set yet.
                    If g_RootWebIDPath = "" Then
                        Try
                            g_RootWebIDPath = g_RootData & "\GsGo\" & g_Blob.GoUser.GoUID & "\" & argProjectID

                        Catch ex As Exception

                        End Try
                    End If

                    g_GoProject.StartupLatLng = "38.0,-84.0"
                    g_GoProject.MaxZoomLevel = "18"
                    g_GoProject.StartupLevel = "10"
                    g_Blob.UpdateGoProject(g_GoProject)
                Else
                    ' GoPlan stores the project type when a project is loaded, and the user's sync
                    ' type otherwise.
                    row(1) = g_GoProject.ProjectType

                End If

                ds.AcceptChanges()
                Try
                    ' The folder must exist before WriteXml below; a failure here is ignored and
                    ' surfaces at the write instead.
                    CreateFolder(g_RootWebIDPath)
                Catch ex As Exception

                End Try

                ' A failure while adding manager rows is swallowed. The file is still written,
                ' with Mapsettings and whatever manager rows were added before the failure.
                Try
                    ds.Tables.Add("Managersettings")
                    ds.Tables(1).Columns.Add("Setting")
                    ds.Tables(1).Columns.Add("SettingValue")

                    row = ds.Tables(1).Rows.Add()
                    row(0) = "DefaultSymbol"
                    ' Reads the Visual Basic registry settings under application "GalveRio",
                    ' section "Preferences", using the given default when the key is absent.
                    row(1) = GetSetting("GalveRio", "Preferences", "DefaultSymbol", "Location Marker")

                    row = ds.Tables(1).Rows.Add()
                    row(0) = "LocalMapButton"
                    ' User-scope environment variables return Nothing when unset.
                    row(1) = Environment.GetEnvironmentVariable("GalveRioLocalProvider", EnvironmentVariableTarget.User)

                    row = ds.Tables(1).Rows.Add()
                    row(0) = "CustomUseRestService"
                    If GetSetting("GalveRio", "Preferences", "CustomProvider", "0") = "1" Then
                        row(1) = "True"
                    Else
                        row(1) = "False"
                    End If

                    row = ds.Tables(1).Rows.Add()
                    row(0) = "CustomRestProvider"
                    row(1) = Environment.GetEnvironmentVariable("AVAArcGISProvider", EnvironmentVariableTarget.User)

                    row = ds.Tables(1).Rows.Add()
                    row(0) = "CustomLocalTiles"
                    row(1) = Environment.GetEnvironmentVariable("GalveRioCustomProvider", EnvironmentVariableTarget.User)

                    row = ds.Tables(1).Rows.Add()
                    row(0) = "FeatureEditing"
                    row(1) = GetSetting("GalveRio", "Preferences", "AllowFeatureEditing", False)

                    row = ds.Tables(1).Rows.Add()
                    row(0) = "MasterTimerOn"
                    row(1) = GetSetting("GalveRio", "Preferences", "MasterTimerOn", "False")

                    row = ds.Tables(1).Rows.Add()
                    row(0) = "RefreshInterval"
                    row(1) = GetSetting("GalveRio", "Preferences", "RefreshODBCInterval", 60)

                    row = ds.Tables(1).Rows.Add()
                    row(0) = "AutoRefreshLayers"
                    row(1) = GetSetting("GalveRio", "Preferences", "RefreshODBCLayers", False)

                    ds.AcceptChanges()

                Catch ex As Exception

                End Try

                ' Writing the schema lets ReadXml in GetMapSettingDS restore both tables with
                ' their names and columns.
                ds.WriteXml(CheckforSlash(g_RootWebIDPath) & "gosettings.xml", XmlWriteMode.WriteSchema)
                g_Blob.UploadTo(argProjectID, CheckforSlash(g_RootWebIDPath) & "gosettings.xml", "", "")

            End If
            glist = Nothing

        Catch ex As Exception
            ' Any failure in listing, building, writing or uploading is reported only as this
            ' message box.
            MsgBox("Error in CheckforMapSettings")
        End Try

    End Sub

    ''' <summary>
    ''' Builds WKT text with coordinates formatted in the invariant culture and each point written
    ''' as "X Y". For example, points (1,2) and (3,4) as "polyline" give "LINESTRING (1 2, 3 4)".
    ''' Any other type gives POLYGON text, with the ring written exactly as given and the first
    ''' point not repeated.
    ''' </summary>
    Private Function PointstoList22(argPoints() As PNT2D, argType As String) As String
        Try
            Dim sb As New Text.StringBuilder
            Dim pnt As PNT2D
            Dim sdata As String = ""
            If argType.ToLower = "polyline" Then
                sb.Append("LINESTRING (")
            Else
                sb.Append("POLYGON ((")
            End If
            Try
                ' A null array throws at Length; this handler catches it, so the empty shell such
                ' as "POLYGON (())" is still returned.
                For i As Integer = 0 To argPoints.Length - 1
                    pnt = argPoints(i)
                    If i = argPoints.Length - 1 Then
                        sb.Append(pnt.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & pnt.Y.ToString(System.Globalization.CultureInfo.InvariantCulture))
                    Else
                        sb.Append(pnt.X.ToString(System.Globalization.CultureInfo.InvariantCulture) & " " & pnt.Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", ")
                    End If
                Next

            Catch ex As Exception

            End Try

            If argType.ToLower = "polyline" Then
                sb.Append(")")
            Else
                sb.Append("))")
            End If

            Return sb.ToString


        Catch ex As Exception
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Each X element's text is held until the next Y element, and the pair then becomes one point.
    ''' The result is Nothing when no Y element is read.
    ''' </summary>
    Friend Function GetPNTF(argGeometry As String) As PNT2D()
        Dim b() As Byte = StrToByteArray(argGeometry)
        Dim memStream As System.IO.MemoryStream = New System.IO.MemoryStream(b)
        Dim reader As XmlTextReader = New XmlTextReader(memStream)
        Dim mx As String = ""
        Dim mYStr As String = ""
        Dim ic As Integer = 0
        Dim pnt() As PNT2D = Nothing
        Try
            While reader.Read
                If reader.Name = "X" Then
                    mx = reader.ReadString
                ElseIf reader.Name = "Y" Then
                    mYStr = reader.ReadString
                    ' The array grows by one before the conversions. If CDbl throws, the new last
                    ' point keeps whatever was set so far, zero by default, and reading stops with
                    ' earlier points kept.
                    ReDim Preserve pnt(ic)
                    ic += 1
                    ' CDbl parses with the current culture. A Y with no X before it converts ""
                    ' and throws, while a later unpaired Y reuses the reset X of 0.
                    pnt(ic - 1).X = CDbl(mx)
                    pnt(ic - 1).Y = CDbl(mYStr)
                    ' The reset values become the string "0" through implicit conversion.
                    mx = 0
                    mYStr = 0
                End If
            End While

        Catch ex As Exception

        End Try
        b = Nothing
        memStream.Dispose()
        memStream = Nothing
        reader = Nothing

        Return pnt

    End Function

    ''' <summary>
    ''' Only "polygon" or "polyline", in any casing, produce WKT; any other type returns "".
    ''' </summary>
    Friend Function GetGeomList(argType As String, pntf() As PNT2D) As String
        Dim gList As String = ""
        Try
            Try
                If argType.ToLower = "polygon" Then
                    gList = PointstoList22(pntf, "polygon")

                ElseIf argType.ToLower = "polyline" Then
                    gList = PointstoList22(pntf, "polyline")
                End If

            Catch ex As Exception
            End Try

            Return gList

        Catch ex As Exception
            ' This handler and the Finish label both lead to an empty-string result.
            GoTo Finish
        End Try
Finish:
        pntf = Nothing
        Return ""

    End Function

End Module
