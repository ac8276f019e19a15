' Downloads map tiles for one zoom level and area into a cache folder under Documents on a
' background worker, and uploads or deletes published tile sets through g_Blob on two further
' workers. Each job runs in the same order: a Friend method stores its inputs in fields and starts
' its BackgroundWorker, the DoWork handler loops and reports progress, and RunWorkerCompleted
' shows any stored lastError and raises a completion event. The publish and delete progress events
' always carry 0, so listeners read CurFile and CurSize instead. lastError is shared by all three
' workers, and publish and delete also share the m_Cache and m_Cur fields.
Imports System.ComponentModel
Imports GMap.NET.MapProviders
Imports GMap.NET
Imports System.Text
Imports JaldeLix.GalveRio

Partial Public Class clsCacheTiles
    Dim maxofTiles As GSize
    Dim sGrid As List(Of String)

#Region "Class Variables / Properties"
    ''' <summary>
    ''' Tile count returned by GetTileCount; KillWorker resets it to 0.
    ''' </summary>
    Dim all As Integer
    Dim provider As GMapProvider
    Dim area As RectLatLng
    Dim zoom As Integer = 0
    ''' <summary>
    ''' Cache folder for this base name, set by CreateBaseFolder2; rootP is the matching folder
    ''' inside a package and stays empty when no package name is given.
    ''' </summary>
    Dim root As String = ""
    Dim rootP As String = ""
    Dim errCnt As Integer = 0
    Dim writeCnt As Integer = 0
    ''' <summary>
    ''' Runs the download job; its DoWork reads a string argument to choose between the standard and
    ''' the polygon-filter process.
    ''' </summary>
    Dim WithEvents pworker As New BackgroundWorker
    Friend Event ProgressPCT(ByVal argPCT As Integer)
    Friend Event ProcessComplete(ByVal argZoom As Integer)
    Dim WithEvents pubworker As New BackgroundWorker
    Friend Event PubProgressPCT(ByVal argPCT As Integer)
    Friend Event PubProcessComplete(ByVal argCancelled As Boolean)
    Dim WithEvents pubworkerdelete As New BackgroundWorker
    Friend Event PubDeleteProgressPCT(ByVal argPCT As Integer)
    Friend Event PubDeleteProcessComplete(ByVal argCancelled As Boolean)
    ''' <summary>
    ''' File name currently being uploaded or deleted, and a running total of the values g_Blob
    ''' returns for each file. Both are reset when a publish or delete starts.
    ''' </summary>
    Dim m_CurFile As String
    Dim m_CurSize As Double
    Friend Property CurFile As String
        Get
            Return m_CurFile
        End Get
        Set(value As String)
            m_CurFile = value
        End Set
    End Property
    Friend Property CurSize As Double
        Get
            Return m_CurSize
        End Get
        Set(value As Double)
            m_CurSize = value
        End Set
    End Property
    Dim m_CacheFolder As String
    Dim m_CacheName As String
    Dim m_LevelList As List(Of String)
    ''' <summary>
    ''' Set by any DoWork handler that catches an exception. Each RunWorkerCompleted handler shows
    ''' it in a message box and then clears it.
    ''' </summary>
    Dim lastError As Exception
    Dim baseFolder As String = ""
    Dim packageNM As String = ""
    Dim m_GridOnly As Boolean = False
    Dim m_UseFilterPolygon As Boolean = True
    Friend OverwriteTiles As Boolean = False
#End Region
#Region "dispose"
    ''' <summary>
    ''' Zeroes the tile count and disposes the download worker. Afterwards pworker is Nothing, so
    ''' call this only when this instance will not start caching again.
    ''' </summary>
    Friend Sub KillWorker()
        Try
            all = 0
            Me.pworker.Dispose()
            Me.pworker = Nothing
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "get functions"
    ''' <summary>
    ''' With argClear True the error is cleared first, so the call returns Nothing.
    ''' </summary>
    Friend Function GetLastError(Optional ByVal argClear As Boolean = False) As Exception
        If argClear = True Then lastError = Nothing
        GetLastError = lastError
    End Function
    Friend Function GetWriteCnt() As Integer
        GetWriteCnt = writeCnt
    End Function
    Friend Function GetErrCnt() As Integer
        GetErrCnt = errCnt
    End Function
    Friend Function GetTileCount() As Integer
        GetTileCount = all
    End Function
    Friend WriteOnly Property UseFilterPolygon() As Boolean
        Set(value As Boolean)
            m_UseFilterPolygon = value
        End Set
    End Property
#End Region
#Region "publish delete code"
    ''' <summary>
    ''' Remote tiles live under "tile/&lt;name&gt;". The level strings are used exactly as given. If
    ''' the worker is already busy, RunWorkerAsync throws and the empty Catch means the call does
    ''' nothing.
    ''' </summary>
    Friend Sub DeleteTiles(ByVal argCacheFolder As String, ByVal argLevelList As List(Of String))
        Try
            Dim z As String = argCacheFolder
            m_CacheFolder = "tile/" + z
            m_CacheName = z
            m_LevelList = argLevelList
            m_CurSize = 0
            m_CurFile = ""
            pubworkerdelete.WorkerReportsProgress = True
            pubworkerdelete.WorkerSupportsCancellation = True
            pubworkerdelete.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub pubworkerdelete_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles pubworkerdelete.DoWork
        Try
            Dim folders As List(Of String)
            ' Walks three levels (zoom level, then each folder in it, then each blob in that
            ' folder) and deletes one blob at a time.
            For Each l As String In m_LevelList
                Dim blobs As List(Of GoCloudBlob)
                folders = g_Blob.QueryBlobsFoldersPub(m_CacheFolder + "/" + l)

                For Each f As String In folders
                    blobs = g_Blob.QueryBlobsPub(m_CacheFolder + "/" + l + "/" + f)

                    For Each b As GoCloudBlob In blobs
                        ' Cancellation is checked before each blob. Returning with e.Cancel set
                        ' makes RunWorkerCompleted report Cancelled as True.
                        If pubworkerdelete.CancellationPending Then e.Cancel = True
                        If e.Cancel Then
                            Return
                        End If
                        ' Only the last path segment of the blob name is passed to the delete
                        ' call, together with the folder path built above.
                        Dim sSplit() As String = b.Blob.Name.Split("/"c)
                        m_CurFile = sSplit(sSplit.Length - 1)
                        m_CurSize += g_Blob.DeleteBlobPub(m_CacheFolder + "/" + l + "/" + f, m_CurFile)
                        ' The percentage is always 0. The report only signals that CurFile and
                        ' CurSize have changed.
                        pubworkerdelete.ReportProgress(0)
                    Next
                Next
            Next

        Catch ex As Exception
            lastError = ex
        End Try
    End Sub

    Friend Sub CancelDeleting()
        pubworkerdelete.CancelAsync()
    End Sub

    Private Sub pubworkerdelete_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles pubworkerdelete.ProgressChanged
        RaiseEvent PubDeleteProgressPCT(0)
    End Sub
    Private Sub pubworkerdelete_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles pubworkerdelete.RunWorkerCompleted
        If Not lastError Is Nothing Then
            MsgBox("Error occurred:" & lastError.Message)
            lastError = Nothing
        End If
        ' Raised after the error box, so a handler sees lastError already cleared.
        RaiseEvent PubDeleteProcessComplete(e.Cancelled)
    End Sub

#End Region
#Region "publish to blob"

    Friend Sub PublishTiles(ByVal argCacheFolder As String, ByVal argLevelList As List(Of String))
        Dim sFilename As String, s As String
        Try
            argCacheFolder = argCacheFolder.TrimEnd("\"c)
            GetFileName(argCacheFolder, sFilename, s)
            m_CacheFolder = s
            m_CacheName = sFilename
            m_LevelList = argLevelList
            m_CurSize = 0
            m_CurFile = ""
            pubworker.WorkerReportsProgress = True
            pubworker.WorkerSupportsCancellation = True
            pubworker.RunWorkerAsync()
        Catch ex As Exception

        End Try
    End Sub


    Friend Sub CancelPublishing()
        pubworker.CancelAsync()
    End Sub
    Private Sub pubworker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles pubworker.DoWork
        Dim sFilename As String, sFileFolder As String
        Try
            ' Local layout read here is <folder>\<name>\<level>\<subfolder>\<tile files>.
            Dim sFolder As String = CheckforSlash(m_CacheFolder) + m_CacheName + "\"

            For Each l As String In m_LevelList
                ' Levels in the list are zero-padded, like "07", but local folders are not, like
                ' "7". "0" or "00" trims to empty, so it is kept as "0".
                Dim sLevel As String = l.TrimStart("0"c)
                If sLevel = "" Then sLevel = "0"
                ' GetDirectories throws if a listed level has no local folder. The catch below
                ' stores that error and stops the whole publish.
                Dim folders As String() = System.IO.Directory.GetDirectories(sFolder + sLevel)

                For Each f As String In folders
                    ' Cancellation is checked both before each folder and before each file, so a
                    ' cancel takes effect after at most one more upload.
                    If pubworker.CancellationPending Then e.Cancel = True
                    If e.Cancel Then
                        Return
                    End If
                    Dim files As String() = System.IO.Directory.GetFiles(f)
                    For Each File As String In files
                        If pubworker.CancellationPending Then e.Cancel = True
                        If e.Cancel Then
                            Return
                        End If
                        ' The name of the containing folder is passed to the upload with each
                        ' file. It is the same for every file in the folder.
                        GetFileName(f, sFilename, sFileFolder)
                        m_CurFile = File
                        m_CurSize += g_Blob.LoadTileToPub(m_CacheName, sLevel, sFilename, File)
                        pubworker.ReportProgress(0)
                    Next
                    ' Forces a collection after each folder so memory does not build up across
                    ' long uploads.
                    GC.Collect()
                Next
            Next
        Catch ex As Exception
            lastError = ex
        End Try
    End Sub

    Private Sub pubworker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles pubworker.ProgressChanged
        RaiseEvent PubProgressPCT(0)
    End Sub
    Private Sub pubworker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles pubworker.RunWorkerCompleted
        If Not lastError Is Nothing Then
            MsgBox("Error occurred:" & lastError.Message)
            lastError = Nothing
        End If
        RaiseEvent PubProcessComplete(e.Cancelled)
    End Sub

#End Region

#Region "caching"
    ''' <summary>
    ''' Same setup as StartWork except for the worker argument, which selects RunFilterPolygons. If
    ''' CreateBaseFolder2 fails, no worker starts and no completion event is raised.
    ''' </summary>
    Friend Sub StartWorkFilter(ByVal argFolder As String, ByVal argP As GMapProvider, ByVal argZ As Integer, ByVal argArea As RectLatLng, Optional GridOnly As Boolean = False, Optional argPackageNM As String = "")
        provider = argP
        zoom = argZ
        area = argArea
        baseFolder = argFolder
        m_GridOnly = GridOnly
        packageNM = argPackageNM

        If CreateBaseFolder2() = True Then
            ' The GMap memory cache is switched off for the run and switched back on in
            ' pworker_RunWorkerCompleted.
            GMap.NET.Singleton(Of GMap.NET.GMaps).Instance.UseMemoryCache = False

            pworker.WorkerReportsProgress = True
            pworker.RunWorkerAsync("filterpolygons")
        End If
    End Sub
    Friend Sub StartWork(ByVal argFolder As String, ByVal argP As GMapProvider, ByVal argZ As Integer, ByVal argArea As RectLatLng, Optional GridOnly As Boolean = False, Optional argPackageNM As String = "")
        provider = argP
        zoom = argZ
        area = argArea
        baseFolder = argFolder
        m_GridOnly = GridOnly
        packageNM = argPackageNM

        If CreateBaseFolder2() = True Then
            GMap.NET.Singleton(Of GMap.NET.GMaps).Instance.UseMemoryCache = False

            pworker.WorkerReportsProgress = True
            pworker.RunWorkerAsync("standard")
        End If
    End Sub
    ''' <summary>
    ''' Builds Documents\DalneRex Go\GMapTiles\&lt;baseFolder&gt;\tiles\base step by step and leaves
    ''' that path in root. On failure it shows the error and returns False.
    ''' </summary>
    Private Function CreateBaseFolder() As Boolean
        Try

            Dim b As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\"
            CreateFolder(b)
            If Not IO.Directory.Exists(b + "GMAPTiles") Then IO.Directory.CreateDirectory(b + "GMapTiles")
            Dim f As String = baseFolder
            If Not IO.Directory.Exists(b + "GMapTiles\" + f) Then IO.Directory.CreateDirectory(b + "GMapTiles\" + f)
            root = b + "GMapTiles\" + f
            If Not IO.Directory.Exists(root + "\tiles") Then IO.Directory.CreateDirectory(root + "\tiles")
            root = root + "\tiles"
            If Not IO.Directory.Exists(root + "\base") Then IO.Directory.CreateDirectory(root + "\base")
            root = root + "\base"
            Return True
        Catch ex As Exception
            MsgBox("error: " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' This builds Documents\DalneRex Go\Cache\&lt;baseFolder&gt; into root. When a package name is
    ''' given, it also builds CachePackages\&lt;packageNM&gt;\Cache\&lt;baseFolder&gt; into rootP.
    ''' It returns False after showing the error.
    ''' </summary>
    Private Function CreateBaseFolder2() As Boolean
        Try

            Dim b As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\"
            CreateFolder(b)
            If IO.Directory.Exists(b + "Cache") = False Then IO.Directory.CreateDirectory(b + "Cache")
            If IO.Directory.Exists(b + "CachePackages") = False Then IO.Directory.CreateDirectory(b + "CachePackages")
            Dim f As String = baseFolder
            If IO.Directory.Exists(b + "Cache\" + f) = False Then IO.Directory.CreateDirectory(b + "Cache\" + f)
            root = b + "Cache\" + f
            If packageNM <> "" Then
                If IO.Directory.Exists(b + "CachePackages\" + packageNM) = False Then IO.Directory.CreateDirectory(b + "CachePackages\" + packageNM)
                b = b + "CachePackages\" + packageNM + "\"
                If IO.Directory.Exists(b + "Cache") = False Then IO.Directory.CreateDirectory(b + "Cache")
                f = baseFolder
                If IO.Directory.Exists(b + "Cache\" + f) = False Then IO.Directory.CreateDirectory(b + "Cache\" + f)
                rootP = b + "Cache\" + f
            End If


            Return True
        Catch ex As Exception
            MsgBox("error: " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Directory.CreateDirectory does nothing when the folder already exists. Any other error is
    ''' ignored here, and the later Directory calls in the caller will raise it.
    ''' </summary>
    Private Sub CreateFolder(ByVal argPath As String)
        Try

            IO.Directory.CreateDirectory(argPath)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Width in pixels of the whole world map at a detail level: 256 tiles' pixels times 2^detail,
    ''' e.g. detail 3 gives 2048. The shift is done in Integer, so the result fits only up to detail
    ''' 22.
    ''' </summary>
    Private Function MapSize(ByVal argDetail As Integer) As UInteger
        Return CUInt(256 << argDetail)
    End Function
    Private Function Clip(ByVal n As Double, ByVal minValue As Double, ByVal maxValue As Double) As Double
        Return Math.Min(Math.Max(n, minValue), maxValue)
    End Function

    ''' <summary>
    ''' Converts a global pixel position into a latitude and longitude with the inverse Web Mercator
    ''' formula. At detail 1 (map size 512), pixel (256,256) gives x = 0 and y = 0, so lat = 90 −
    ''' 360·atan(1)/π = 0 and lng = 0. Pixel (0,0) gives lat ≈ 85.05 and lng = −180.
    ''' </summary>
    Private Sub PixelXYtoLL(ByVal pixelX As Integer, ByVal pixelY As Integer, ByVal levelofDetail As Integer, ByRef outLat As Double, ByRef outLng As Double)
        Dim mapSize As Double = Me.MapSize(levelofDetail)
        ' Clipping to mapSize − 1 keeps x below 0.5, so lng stays under 180 and the last pixel
        ' does not wrap.
        Dim x As Double = (Clip(pixelX, 0, mapSize - 1) / mapSize) - 0.5
        Dim y As Double = 0.5 - (Clip(pixelY, 0, mapSize - 1) / mapSize)

        outLat = 90 - (360 * Math.Atan(Math.Exp(-y * 2 * Math.PI))) / Math.PI
        outLng = 360 * x
    End Sub

    Private Sub pworker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles pworker.DoWork
        If e.Argument = "standard" Then
            RunStandardProcess()
        ElseIf e.Argument = "filterpolygons" Then
            RunFilterPolygons()
        End If
    End Sub
    Private Sub pworker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles pworker.ProgressChanged
        RaiseEvent ProgressPCT(e.ProgressPercentage)
    End Sub
    Private Sub pworker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles pworker.RunWorkerCompleted
        ' Falls back to the job's zoom when no grid row sets a zoom value.
        Dim sZoom As String = CStr(zoom)
        RaiseEvent ProgressPCT(0)
        GC.Collect()
        Singleton(Of GMaps).Instance.UseMemoryCache = True
        If Not lastError Is Nothing Then
            MsgBox("Error occurred:" & lastError.Message)
            lastError = Nothing
        End If
        Dim sb As New StringBuilder

        ' Each grid entry is copied into the CSV text. The first field of each row that is not a
        ' "zoom" header overwrites sZoom, so the last data row decides the file name. A row that
        ' fails is skipped.
        For Each s As String In sGrid
            Try
                sb.Append(s + vbCrLf)
                Dim ss() As String = s.Split(","c)
                If ss(0).ToLower <> "zoom" Then sZoom = ss(0)
            Catch ex As Exception
                'invalid grid entry
            End Try
        Next

        Dim sTemp As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Cache\"
        ' With sZoom 7 the file is Cache\<baseFolder>\07.grid.csv. File.Delete does not throw when
        ' the file is missing, so the old grid is always replaced.
        IO.File.Delete(sTemp + baseFolder + "\" + Format(CInt(sZoom), "00") + ".grid.csv")
        IO.File.WriteAllText(sTemp + baseFolder + "\" + Format(CInt(sZoom), "00") + ".grid.csv", sb.ToString)

        ' Passes the job's zoom field, not the sZoom value read from the grid.
        RaiseEvent ProcessComplete(zoom)
    End Sub

#End Region

End Class
