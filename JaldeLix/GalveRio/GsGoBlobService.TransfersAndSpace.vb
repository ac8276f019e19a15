' Handles table storage for "golines" and "gomaps" entities, adds up the storage used by an
' account or a project, and moves blobs to and from disk on background workers. Each table method
' builds its own table client and context, stores any exception in m_LastErrorEx and returns False
' or Nothing. Before a worker starts, m_BlobNames and the folder fields must already be set. When
' a worker finishes, its completed handler sets WorkerComplete, disposes the worker and raises
' DownloadComplete or UploadComplete.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

Imports System.Threading

Imports System.Web
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Newtonsoft


Namespace GalveRio
    Partial Class GsGoBlobService
        ' cloudContainer and GoUID are declared in the base class, DeedRunner10.clsPublicBlob.

        Private m_BlobNames As List(Of String)
        ''' <summary>
        ''' After each run the completed handler disposes this worker and sets it to Nothing, so
        ''' every transfer needs a freshly assigned worker.
        ''' </summary>
        Private WithEvents m_WorkerDownload As System.ComponentModel.BackgroundWorker
        Private WithEvents m_WorkerUpload As System.ComponentModel.BackgroundWorker

        Public Event DownloadComplete As DownloadCompleteEventHandler
        Public Event UploadComplete As UploadCompleteEventHandler
        ''' <summary>
        ''' Both completed handlers set this to True, and nothing here sets it back to False.
        ''' </summary>
        Friend Property WorkerComplete As Boolean

        ''' <summary>
        ''' The entity is loaded by its keys first so the context tracks it, which DeleteObject
        ''' requires. If nothing matches, FirstOrDefault gives Nothing, DeleteObject throws and the
        ''' result is False. The keys are used exactly as given, not lowercased.
        ''' </summary>
        Friend Function DeleteGoLine(ByVal argGoLine As GoLineEntity) As Boolean
            Try
                Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudClient.GetDataServiceContext

                Dim DeleteEntity = (From t In context.CreateQuery(Of GoLineEntity)("golines") Where t.PartitionKey = argGoLine.PartitionKey AndAlso t.RowKey = argGoLine.RowKey Select t).FirstOrDefault
                context.DeleteObject(DeleteEntity)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Both keys are lowercased, so ProjectID "ABC" and MessageID "M1" match keys "abc" and
        ''' "m1". The result is Nothing when no row matches and also when a call fails, for example
        ''' when ProjectID is Nothing.
        ''' </summary>
        Friend Function QueryGoLine(ByVal ProjectID As String, ByVal MessageID As String) As GoLineEntity
            Try
                Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudClient.GetDataServiceContext

                Return (From t In context.CreateQuery(Of GoLineEntity)("golines") Where t.PartitionKey = ProjectID.ToLower AndAlso t.RowKey = MessageID.ToLower Select t).FirstOrDefault
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        Friend Function UpdateGoLines(ByVal argGoLine As GoLineEntity) As Boolean
            Try
                Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudClient.GetDataServiceContext

                ' The stored entity is loaded so the context tracks it. If it is missing, the With
                ' block works on Nothing, throws, and the function returns False.
                Dim updateEntity = (From t In context.CreateQuery(Of GoLineEntity)("golines") Where t.PartitionKey = argGoLine.PartitionKey AndAlso t.RowKey = argGoLine.RowKey Select t).FirstOrDefault

                With updateEntity
                    .Latitude = argGoLine.Latitude
                    .Longitude = argGoLine.Longitude
                    .MsgType = argGoLine.MsgType
                    .Message = argGoLine.Message
                    .SenderID = argGoLine.SenderID
                    .SenderName = argGoLine.SenderName
                    .GoUID = argGoLine.GoUID
                    .Address = argGoLine.Address
                    .AddressSource = argGoLine.AddressSource
                    .State = argGoLine.State
                    .City = argGoLine.City
                    .MessageDate = argGoLine.MessageDate
                    .Subject = argGoLine.Subject
                    .Country = argGoLine.Country
                    .County = argGoLine.County
                    .Location = argGoLine.Address
                    .ZipCode = argGoLine.ZipCode
                    .Geometry = argGoLine.Geometry
                End With

                ' UpdateObject marks the tracked entity as modified, and SaveChangesWithRetries
                ' then sends the change.
                context.UpdateObject(updateEntity)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' All entities in the lowercased partition are returned. Copying them into a list runs the
        ''' query inside the Try. The result is an empty list when the partition has no rows and
        ''' Nothing when a call fails.
        ''' </summary>
        Friend Function QueryGoMaps(ByVal argID As String) As List(Of GoMaps)
            Try
                Dim cloudClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudClient.GetDataServiceContext

                Dim query = (From t In context.CreateQuery(Of GoMaps)("gomaps") Where t.PartitionKey = argID.ToLower Select t)


                Dim ReturnList As New List(Of GoMaps)
                For Each m In query
                    ReturnList.Add(m)
                Next

                Return ReturnList
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds a fixed 10000 for each report on top of the measured sizes. Example: two projects
        ''' measuring 5000 bytes each, with three reports between them, give 5000 + 5000 + 30000 =
        ''' 40000 before the account-level amounts are added. Any exception returns -1.
        ''' </summary>
        Friend Function GetUsedAccountSpace() As Double
            Try
                Dim lsize As Double = 0
                Dim Projs As List(Of GoProjectEntity) = QueryGoProjects(True)
                For Each proj In Projs
                    lsize += GetUsedSpacebyProjectID(proj.GoProjectID)
                    Dim reps As List(Of GoReportEntity) = QueryGoReports(proj.GoProjectID)
                    For Each rep In reps
                        lsize += 10000
                    Next
                Next
                lsize += GetAccountStoragea()
                lsize += GetAccountStorageb()
                lsize += GetAccountStorageMM()
                lsize += GetAccountStorageMR()
                lsize += GetAccountTileStorage()

                Return lsize
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Adds the map blob size, the report size and two storage amounts for one project. Any
        ''' exception returns -1.
        ''' </summary>
        Friend Function GetUsedSpacebyProjectID(ByVal argProjectID As String) As Double
            Try
                Dim lsize As Double = 0

                lsize += GetMapSize(argProjectID)
                lsize += GetReportSize(argProjectID)
                lsize += GetStoragea(argProjectID)
                lsize += GetStorageb(argProjectID)
                Return lsize
            Catch ex As Exception
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Scans backwards to the last backslash. "C:\data\map.kml" gives name "map.kml" and path
        ''' "C:\data\", with the backslash kept. If there is no backslash, the ByRef arguments keep
        ''' whatever they held before.
        ''' </summary>
        Private Sub GoGetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
            On Error Resume Next
            Dim Count As Integer

            For Count = Len(fName) To 1 Step -1
                If Mid(fName, Count, 1) = "\" Then
                    ReturnName = Mid(fName, Count + 1)
                    ReturnPath = fName.Substring(0, Count)
                    Exit For
                End If
            Next

        End Sub

        ''' <summary>
        ''' Runs on the worker thread. Each name is appended to the project folder, which is
        ''' lowercased and has a trailing "/" removed; the name itself keeps its case. An exception
        ''' stops the remaining names but still leads to DownloadComplete, so callers must check
        ''' m_LastErrorEx.
        ''' </summary>
        Private Sub m_WorkerDownload_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_WorkerDownload.DoWork
            Try
                For Each blobName In m_BlobNames
                    Dim cpath = m_ProjectFolder.TrimEnd("/"c).ToLower & "/" & blobName

                    Dim options As BlobRequestOptions = New BlobRequestOptions() With {.Timeout = TimeSpan.FromMinutes(15)}
                    Dim blob As CloudBlob = cloudContainer.GetBlobReference(cpath)
                    ' An existing file is deleted first because OpenWrite does not truncate.
                    ' Without this, a shorter blob would leave old bytes at the end of the file.
                    If File.Exists(m_TargetFolder.TrimEnd("\"c) & "\" & blobName) Then
                        DeleteFile2(m_TargetFolder.TrimEnd("\"c) & "\" & blobName)
                    End If
                    ' The Finally block closes the file even when the download throws.
                    Dim foutput As FileStream = System.IO.File.OpenWrite(m_TargetFolder.TrimEnd("\"c) & "\" & blobName)
                    Try
                        blob.DownloadToStream(foutput, options)
                    Finally
                        foutput.Close()
                        foutput.Dispose()
                    End Try
                    foutput = Nothing
                Next

            Catch ex As Exception
                m_LastErrorEx = ex
            Finally

            End Try
        End Sub

        Private Sub m_WorkerDownload_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_WorkerDownload.RunWorkerCompleted

            WorkerComplete = True
            m_WorkerDownload.Dispose()
            m_WorkerDownload = Nothing

            RaiseEvent DownloadComplete()
        End Sub

        ''' <summary>
        ''' Here m_BlobNames holds full local file paths, not blob names. For a non-manager, the
        ''' blob name gets the device ID as a prefix: "C:\maps\a.kml" with device "D7" and folder
        ''' "Proj" becomes "proj/D7-a.kml". Because lname is declared outside the loop, a path with
        ''' no backslash reuses the previous file's name.
        ''' </summary>
        Private Sub m_WorkerUpload_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_WorkerUpload.DoWork
            Try
                Dim cpath As String
                Dim lname As String = ""
                Dim lpath As String = ""

                For Each blobName In m_BlobNames
                    GoGetFileName(blobName, lname, lpath)
                    If g_IsManager = False Then
                        cpath = m_ProjectFolder.ToLower & "/" & g_DeviceID & "-" & lname
                    Else
                        cpath = m_ProjectFolder.ToLower & "/" & lname
                    End If

                    Dim options As BlobRequestOptions = New BlobRequestOptions() With {.Timeout = TimeSpan.FromMinutes(15)}
                    Dim blob As CloudBlob = cloudContainer.GetBlobReference(cpath)

                    Dim fi As New System.IO.FileInfo(blobName)
                    Dim fSize As Double = fi.Length

                    ' DeleteIfExists returns True when a blob was replaced. The size is then set
                    ' to zero, so only new blobs add their file length to the user's space.
                    If blob.DeleteIfExists Then
                        fSize = 0
                    End If
                    blob.UploadFile(blobName, options)
                    UpdateUserSpace(fSize)
                    UpdateProjectBlobFlag(m_ProjectFolder)
                Next
            Catch ex As Exception
                m_LastErrorEx = ex

            Finally

            End Try


        End Sub

        Private Sub m_WorkerUpload_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_WorkerUpload.RunWorkerCompleted

            WorkerComplete = True
            m_WorkerUpload.Dispose()
            m_WorkerUpload = Nothing

            RaiseEvent UploadComplete()
        End Sub

        ''' <summary>
        ''' Adds the Length of each blob QueryBlobs returns for the project. A failure returns 0
        ''' rather than -1, so it adds nothing to the totals.
        ''' </summary>
        Friend Function GetMapSize(ByVal argProjectID As String) As Double
            Try
                Dim lSize As Double = 0
                Dim list As List(Of GoCloudBlob) = QueryBlobs(argProjectID)
                For Each lb As GoCloudBlob In list
                    lSize += lb.Blob.Properties.Length
                Next

                Return lSize
            Catch ex As Exception
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' The query goes through g_Blob, not this instance, and each blob is deleted by its full
        ''' name with an empty first argument. There is no Try, so any exception reaches the caller.
        ''' </summary>
        Friend Sub ClearProjectBlobs(ByVal argProjectID As String)
            Dim projblobs As List(Of GoCloudBlob) = g_Blob.QueryBlobs(argProjectID)
            For Each lcb As GoCloudBlob In projblobs
                DeleteBlob("", lcb.Blob.Name)
            Next

        End Sub

    End Class
End Namespace
