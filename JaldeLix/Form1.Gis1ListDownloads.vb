Imports System.IO
Imports System.Net

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ListView3 from the GIS1 layer tables. Sub-items: type, count, minx, maxx, miny,
    ''' maxy, gsid, muid_g, SRID, then whether the table has the created and timestamp (GNSS)
    ''' columns. The feature total goes to txtGIS1Count. Read-only "gcvw" views are appended.
    ''' </summary>
    Private Sub FillListViewGIS1()
        Me.Cursor = Cursors.WaitCursor
        ListView3.Items.Clear()
        Dim cnt As Double = 0.0
        Try
            Dim lyrList As List(Of String) = GetTablesListGIS1(False)
            For Each item As String In lyrList
                Dim ds As DataSet = GetODBCDataSet(GsGO_CS(True, "60"), "select *, geo.STSrid as SRID, geo.STGeometryType() as geom_type from [" & item.Replace("]", "]]") & "]", item)
                If ds Is Nothing Then Continue For

                Dim gsid_exists As Boolean = DataTableColumnExists(ds.Tables(0), "gsid")
                Dim muid_G_exists As Boolean = DataTableColumnExists(ds.Tables(0), "muid_g")
                Dim created_exists As Boolean = DataTableColumnExists(ds.Tables(0), "created")
                Dim gnss_exists As Boolean = DataTableColumnExists(ds.Tables(0), "timestamp")
                Dim lstV As ListViewItem = ListView3.Items.Add(item)
                lstV.Name = item

                If ds.Tables(0).Rows.Count = 0 Then
                    lstV.SubItems.Add("Unknown")
                    lstV.SubItems.Add("0")
                    lstV.SubItems.Add("0")
                    lstV.SubItems.Add("0")
                    lstV.SubItems.Add("0")
                    lstV.SubItems.Add("0")
                    lstV.SubItems.Add(gsid_exists.ToString)
                    lstV.SubItems.Add(muid_G_exists.ToString)
                    lstV.SubItems.Add("0")
                Else
                    Dim sridx As String = "0"
                    If Not IsDBNull(ds.Tables(0).Rows(0).Item("geom_type")) Then
                        lstV.SubItems.Add(ds.Tables(0).Rows(0).Item("geom_type"))
                    Else
                        lstV.SubItems.Add("UNK")
                    End If
                    lstV.SubItems.Add(ds.Tables(0).Rows.Count)
                    cnt += ds.Tables(0).Rows.Count
                    If Not IsDBNull(ds.Tables(0).Rows(0).Item("srid")) Then
                        sridx = ds.Tables(0).Rows(0).Item("srid")
                    End If

                    ' Points 1 and 3 of the aggregate envelope are the min and max corners.
                    ds = GetODBCDataSet(GsGO_CS(True, "60"), "SELECT   geometry::EnvelopeAggregate(geo).STPointN(1).STX AS MinX,   geometry::EnvelopeAggregate(geo).STPointN(1).STY AS MinY,  geometry::EnvelopeAggregate(geo).STPointN(3).STX AS MaxX,  geometry::EnvelopeAggregate(geo).STPointN(3).STY AS MaxY FROM [" & item.Replace("]", "]]") & "]", item)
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
                End If
                lstV.SubItems.Add(created_exists.ToString)
                lstV.SubItems.Add(gnss_exists.ToString)

                If gsid_exists And muid_G_exists Then
                    lstV.ImageIndex = 4
                Else
                    lstV.ImageIndex = 3
                End If
            Next
            txtGIS1Count.Text = cnt.ToString

            lyrList = GetTablesListGIS1(True)
            For Each item As String In lyrList
                If item.StartsWith("gcvw") Then
                    Dim lstV As ListViewItem = ListView3.Items.Add(item)
                    lstV.Name = item
                    lstV.ImageIndex = 9
                End If
            Next
        Catch ex As Exception
            AddGsGOErr("frmDesktop", "FillListViewGIS1", ex.Message)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Downloads the GPS log files the devices put in the cloud under gpslogs/&lt;device&gt; into
    ''' &lt;g_RootData&gt;\GPSLogs\&lt;device&gt;, skipping files already there, and reports how many were
    ''' fetched.
    ''' </summary>
    Private Sub DownloadGPSLogFiles()
        Dim iCount As Integer = 0
        Dim strRoot As String = CheckforSlash(g_RootData) & "GPSLogs"
        Try
            If g_Blob Is Nothing OrElse g_Blob.IsConnected = False Then
                ShowFormMessage("Could not connect to DalneRex GO Cloud.")
                Exit Sub
            End If
            For Each strDevice As String In g_Blob.QueryBlobsFolders("gpslogs")
                Dim strLocal As String = strRoot & "\" & strDevice
                CreateFolder(strLocal)
                For Each b As GalveRio.GoCloudBlob In g_Blob.QueryBlobs("gpslogs/" & strDevice)
                    If Not File.Exists(strLocal & "\" & b.Name) Then
                        If g_Blob.DownloadTo("gpslogs/" & strDevice, b.Name, strLocal) Then iCount += 1
                    End If
                Next
            Next
        Catch ex As Exception
            AddGsGOErr("frmDesktop", "DownloadGPSLogFiles", ex.Message)
        End Try
        ShowFormMessage(iCount.ToString & " GPS log file(s) downloaded to " & strRoot)
    End Sub

    ''' <summary>
    ''' Sets flgUpdateAvailable from DeedRunner10's update check, which compares the version in the
    ''' cloud store's SetupGsGoPublish.msi.txt with this program's version.
    ''' </summary>
    Private Sub GetUpdates()
        flgUpdateAvailable = New DeedRunner10.frmCheckforUpdate().CheckforUpdate()
    End Sub

    ''' <summary>
    ''' Downloads the SQL Server Express installer for this machine (SQLEXPR_x64_ENU.exe or
    ''' SQLEXPR_x86_ENU.exe) from the folder URL in the registry setting SQLPackageURL into
    ''' &lt;g_RootData&gt;\_temp.
    ''' </summary>
    Private Sub GetSQLPackage(ByVal argIs64 As Boolean)
        Dim strFile As String = "SQLEXPR_x86_ENU.exe"
        If argIs64 Then strFile = "SQLEXPR_x64_ENU.exe"
        DownloadPackage(GetSetting("DalneRex GO", "AM Tools", "SQLPackageURL", ""), strFile)
    End Sub

    ''' <summary>
    ''' Downloads the QGIS 2.18.4 installer for this machine into &lt;g_RootData&gt;\_temp, from the
    ''' folder URL in the registry setting QGISPackageURL; nothing is fetched while it is unset.
    ''' </summary>
    Private Sub GetQGISPackage(ByVal argIs64 As Boolean)
        Dim strFile As String = "QGIS-OSGeo4W-2.18.4-1-Setup-x86.exe"
        If argIs64 Then strFile = "QGIS-OSGeo4W-2.18.4-1-Setup-x86_64.exe"
        DownloadPackage(GetSetting("DalneRex GO", "AM Tools", "QGISPackageURL", ""), strFile)
    End Sub

    ''' <summary>
    ''' Fetches argBaseURL + argFile to &lt;g_RootData&gt;\_temp\argFile. The file is written under a
    ''' .part name first, so an interrupted download is not taken for a finished one.
    ''' </summary>
    Private Sub DownloadPackage(ByVal argBaseURL As String, ByVal argFile As String)
        If argBaseURL = "" Then Exit Sub
        Try
            Dim strTemp As String = CheckforSlash(g_RootData) & "_temp"
            CreateFolder(strTemp)
            Dim strTarget As String = strTemp & "\" & argFile
            If Not argBaseURL.EndsWith("/") Then argBaseURL &= "/"
            Dim wc As New WebClient
            wc.DownloadFile(argBaseURL & argFile, strTarget & ".part")
            wc.Dispose()
            If File.Exists(strTarget) Then File.Delete(strTarget)
            File.Move(strTarget & ".part", strTarget)
        Catch ex As Exception
            AddGsGOErr("frmDesktop", "DownloadPackage", ex.Message)
        End Try
    End Sub

End Class
