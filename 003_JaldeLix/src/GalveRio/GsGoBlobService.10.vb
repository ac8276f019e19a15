Imports Microsoft.WindowsAzure.StorageClient

Namespace GalveRio
    ''' <summary>
    ''' The account lookup, its projects, its blob container and the sign-in members come from the base
    ''' class, DeedRunner10.clsPublicBlob, which DeedRunner10's sign-in and update check use too.
    ''' Tables: gocontainers (accounts), goprojects (partition GoUID), goforms (partition WebID),
    ''' gopforms and goreports (partition project ID; report headers are the same rows without the XML),
    ''' godevicelist (partition WebID), godevices (partition device ID). Keys given as arguments are
    ''' lowercased, as in the rest of the class.
    ''' </summary>
    Partial Friend Class GsGoBlobService
        Inherits DeedRunner10.clsPublicBlob

        ''' <summary>
        ''' The account's 3D viewer container, "&lt;GoUID&gt;-3d", set by Create3dContainer.
        ''' </summary>
        Friend cloudContainer3d As CloudBlobContainer

        Shared Sub New()
            GoProjectEntity.DevicePermissionsLookup = Function(argProjectID As String) g_Blob.QueryGoDevicePermissions(g_DeviceID, argProjectID)
        End Sub

#Region "Account"

        ''' <summary>
        ''' Writes the account's settings and usage figures (Settings, ActiveConnections and its date,
        ''' UsedStorage and its date, FullStorageDate) to its stored row. Plan, expiry and storage limit
        ''' are not written from here.
        ''' </summary>
        Friend Function UpdateGoContainer(ByVal argGoContainer As GoContainerEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim account As GoContainerEntity = (From t In context.CreateQuery(Of GoContainerEntity)("gocontainers")
                                                    Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey
                                                    Select t).FirstOrDefault()
                With account
                    .Settings = argGoContainer.Settings
                    .ActiveConnections = argGoContainer.ActiveConnections
                    .ActiveConnectionsDate = argGoContainer.ActiveConnectionsDate
                    .UsedStorage = argGoContainer.UsedStorage
                    .UsedStorageDate = argGoContainer.UsedStorageDate
                    .FullStorageDate = argGoContainer.FullStorageDate
                End With
                context.UpdateObject(account)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Adds argBytes (negative when freed) to the account's used storage, stamps the date and saves.
        ''' </summary>
        Friend Function UpdateUserSpace(ByVal argBytes As Double) As Boolean
            Try
                GoUser.UsedStorage += argBytes
                GoUser.UsedStorageDate = DateTime.UtcNow
                Return UpdateGoContainer(GoUser)
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

#End Region

#Region "Projects"

        ''' <summary>
        ''' Stamps the project's BlobUpdate with the time (UTC), so that devices fetch its files again.
        ''' </summary>
        Friend Function UpdateProjectBlobFlag(ByVal argProjectID As String) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim project As GoProjectEntity = (From t In context.CreateQuery(Of GoProjectEntity)("goprojects")
                                                  Where t.PartitionKey = m_GoUID AndAlso t.RowKey = argProjectID.ToLower
                                                  Select t).FirstOrDefault()
                project.BlobUpdate = DateTime.UtcNow.ToString("o")
                context.UpdateObject(project)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' A project of the current account; Nothing when there is none or on error.
        ''' </summary>
        Friend Function QueryGoProject(ByVal argProjectID As String) As GoProjectEntity
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Return (From t In context.CreateQuery(Of GoProjectEntity)("goprojects")
                        Where t.PartitionKey = m_GoUID AndAlso t.RowKey = argProjectID.ToLower
                        Select t).FirstOrDefault()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds an empty project row for the current account; False if the ID is taken.
        ''' </summary>
        Friend Function AddGoProject(ByVal argProjectID As String) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                context.AddObject("goprojects", New GoProjectEntity(m_GoUID, argProjectID.ToLower))
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Friend Function UpdateGoProject(ByVal argGoProject As GoProjectEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim project As GoProjectEntity = (From t In context.CreateQuery(Of GoProjectEntity)("goprojects")
                                                  Where t.PartitionKey = argGoProject.PartitionKey AndAlso t.RowKey = argGoProject.RowKey
                                                  Select t).FirstOrDefault()
                With project
                    .Description = argGoProject.Description
                    .Organization = argGoProject.Organization
                    .County = argGoProject.County
                    .KeyWord = argGoProject.KeyWord
                    .LinkedProject = argGoProject.LinkedProject
                    .LinkedGOUID = argGoProject.LinkedGOUID
                    .ShareID = argGoProject.ShareID
                    .LinkedWebID = argGoProject.LinkedWebID
                    .IsActive = argGoProject.IsActive
                    .BlobUpdate = argGoProject.BlobUpdate
                    .ProjectType = argGoProject.ProjectType
                    .Country = argGoProject.Country
                    .State = argGoProject.State
                    .MapSyncType = argGoProject.MapSyncType
                    .WebID = argGoProject.WebID
                    .OwnerWebID = argGoProject.OwnerWebID
                    .StartupLatLng = argGoProject.StartupLatLng
                    .StartupLevel = argGoProject.StartupLevel
                    .MaxZoomLevel = argGoProject.MaxZoomLevel
                    .WebEnabled = argGoProject.WebEnabled
                    .WebMap = argGoProject.WebMap
                End With
                context.UpdateObject(project)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

#End Region

#Region "Forms"

        ''' <summary>
        ''' The forms of an account (WebID); an empty list when it has none, Nothing on error.
        ''' </summary>
        Friend Function QueryGoForms(ByVal argWebID As String) As List(Of GoFormEntity)
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoFormEntity)("goforms")
                            Where t.PartitionKey = argWebID.ToLower
                            Select t
                Return query.ToList()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        Friend Function QueryGoForm(ByVal argWebID As String, ByVal argFormID As String) As GoFormEntity
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Return (From t In context.CreateQuery(Of GoFormEntity)("goforms")
                        Where t.PartitionKey = argWebID.ToLower AndAlso t.RowKey = argFormID.ToLower
                        Select t).FirstOrDefault()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds an empty form row; the caller then fills it through QueryGoForm and UpdateGoForm.
        ''' </summary>
        Friend Function AddGoForm(ByVal argWebID As String, ByVal argFormID As String) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                context.AddObject("goforms", New GoFormEntity(argWebID.ToLower, argFormID.ToLower))
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Friend Function UpdateGoForm(ByVal argGoForm As GoFormEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim form As GoFormEntity = (From t In context.CreateQuery(Of GoFormEntity)("goforms")
                                            Where t.PartitionKey = argGoForm.PartitionKey AndAlso t.RowKey = argGoForm.RowKey
                                            Select t).FirstOrDefault()
                With form
                    .FormName = argGoForm.FormName
                    .FormDescription = argGoForm.FormDescription
                    .FormDefinition = argGoForm.FormDefinition
                    .InUse = argGoForm.InUse
                    .WorkflowID = argGoForm.WorkflowID
                    .OfficeProcess = argGoForm.OfficeProcess
                End With
                context.UpdateObject(form)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Friend Function DeleteGoForm(ByVal argGoForm As GoFormEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim form As GoFormEntity = (From t In context.CreateQuery(Of GoFormEntity)("goforms")
                                            Where t.PartitionKey = argGoForm.PartitionKey AndAlso t.RowKey = argGoForm.RowKey
                                            Select t).FirstOrDefault()
                context.DeleteObject(form)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

#End Region

#Region "Project forms"

        ''' <summary>
        ''' The forms given to a project; an empty list when it has none, Nothing on error.
        ''' </summary>
        Friend Function QueryGoPForms(ByVal argProjectID As String) As List(Of GoPFormEntity)
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoPFormEntity)("gopforms")
                            Where t.PartitionKey = argProjectID.ToLower
                            Select t
                Return query.ToList()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        Friend Function QueryGoPForm(ByVal argProjectID As String, ByVal argFormID As String) As GoPFormEntity
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Return (From t In context.CreateQuery(Of GoPFormEntity)("gopforms")
                        Where t.PartitionKey = argProjectID.ToLower AndAlso t.RowKey = argFormID.ToLower
                        Select t).FirstOrDefault()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        Friend Function AddGoPForm(ByVal argProjectID As String, ByVal argFormID As String) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                context.AddObject("gopforms", New GoPFormEntity(argProjectID.ToLower, argFormID.ToLower))
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Friend Function UpdateGoPForm(ByVal argGoPForm As GoPFormEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim form As GoPFormEntity = (From t In context.CreateQuery(Of GoPFormEntity)("gopforms")
                                             Where t.PartitionKey = argGoPForm.PartitionKey AndAlso t.RowKey = argGoPForm.RowKey
                                             Select t).FirstOrDefault()
                With form
                    .FormName = argGoPForm.FormName
                    .FormDescription = argGoPForm.FormDescription
                    .FormDefinition = argGoPForm.FormDefinition
                    .WorkflowID = argGoPForm.WorkflowID
                    .OfficeProcess = argGoPForm.OfficeProcess
                End With
                context.UpdateObject(form)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Friend Function DeleteGoPForm(ByVal argGoPForm As GoPFormEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim form As GoPFormEntity = (From t In context.CreateQuery(Of GoPFormEntity)("gopforms")
                                             Where t.PartitionKey = argGoPForm.PartitionKey AndAlso t.RowKey = argGoPForm.RowKey
                                             Select t).FirstOrDefault()
                context.DeleteObject(form)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

#End Region

#Region "Reports"

        ''' <summary>
        ''' The reports of a project, XML included; an empty list when it has none, Nothing on error.
        ''' </summary>
        Friend Function QueryGoReports(ByVal argProjectID As String) As List(Of GoReportEntity)
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoReportEntity)("goreports")
                            Where t.PartitionKey = argProjectID.ToLower
                            Select t
                Return query.ToList()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The same rows as QueryGoReports read as headers: position, link and device, without the XML.
        ''' </summary>
        Friend Function QueryGoReportHeaders(ByVal argProjectID As String) As List(Of GoReportHeaderEntity)
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoReportHeaderEntity)("goreports")
                            Where t.PartitionKey = argProjectID.ToLower
                            Select t
                Return query.ToList()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        Friend Function QueryGoReport(ByVal argProjectID As String, ByVal argReportID As String) As GoReportEntity
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Return (From t In context.CreateQuery(Of GoReportEntity)("goreports")
                        Where t.PartitionKey = argProjectID.ToLower AndAlso t.RowKey = argReportID.ToLower
                        Select t).FirstOrDefault()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        Friend Function AddGoReport(ByVal argProjectID As String, ByVal argReportID As String) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                context.AddObject("goreports", New GoReportEntity(argProjectID.ToLower, argReportID.ToLower))
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Friend Function UpdateGoReport(ByVal argGoReport As GoReportEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim report As GoReportEntity = (From t In context.CreateQuery(Of GoReportEntity)("goreports")
                                                Where t.PartitionKey = argGoReport.PartitionKey AndAlso t.RowKey = argGoReport.RowKey
                                                Select t).FirstOrDefault()
                With report
                    .LinkID = argGoReport.LinkID
                    .DeviceID = argGoReport.DeviceID
                    .FormID = argGoReport.FormID
                    .ReportXML = argGoReport.ReportXML
                End With
                context.UpdateObject(report)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Friend Function DeleteGoReport(ByVal argGoReport As GoReportEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim report As GoReportEntity = (From t In context.CreateQuery(Of GoReportEntity)("goreports")
                                                Where t.PartitionKey = argGoReport.PartitionKey AndAlso t.RowKey = argGoReport.RowKey
                                                Select t).FirstOrDefault()
                context.DeleteObject(report)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

#End Region

#Region "Devices"

        ''' <summary>
        ''' The devices of an account (godevicelist); Nothing on error.
        ''' </summary>
        Friend Function QueryGoDevices2(ByVal argWebID As String) As List(Of GoDeviceEntity)
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoDeviceEntity)("godevicelist")
                            Where t.PartitionKey = argWebID
                            Select t
                Return query.ToList()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' The permissions of a device on a project (godevices); Nothing when it has no row there.
        ''' </summary>
        Friend Function QueryGoDevicePermissions(ByVal argDeviceID As String, ByVal argProjectID As String) As String
            Dim device As GoPDeviceEntity = QueryGoDevice(argDeviceID, argProjectID)
            If device Is Nothing Then Return Nothing
            Return device.Permissions
        End Function

#End Region

#Region "Blobs"

        ''' <summary>
        ''' The names of the folders directly in folder argFolder of the account's container; Nothing on error.
        ''' </summary>
        Friend Function QueryBlobsFolders(ByVal argFolder As String) As List(Of String)
            Return QueryBlobsFoldersIn(cloudContainer, argFolder)
        End Function

        ''' <summary>
        ''' The whole names of every blob below folder argFolder ("lm" gives "lm/abc/photo.jpg", ...);
        ''' Nothing on error.
        ''' </summary>
        Friend Function QueryBlobsList(ByVal argFolder As String) As List(Of String)
            Try
                Dim names As New List(Of String)
                Dim options As New BlobRequestOptions() With {.UseFlatBlobListing = True}
                For Each item As IListBlobItem In cloudContainer.GetDirectoryReference(argFolder.Trim("/"c)).ListBlobs(options)
                    Dim blob As CloudBlob = TryCast(item, CloudBlob)
                    If blob IsNot Nothing Then names.Add(blob.Name)
                Next
                Return names
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Writes the local file argFile as blob argFolder/&lt;its file name&gt; of the account's
        ''' container, replacing it, with argContentType when one is given. Callers pass "" or "root" as
        ''' argMode; the blob is written the same way for both.
        ''' </summary>
        Friend Function UploadTo(ByVal argFolder As String, ByVal argFile As String, Optional ByVal argMode As String = "", Optional ByVal argContentType As String = "") As Boolean
            Return UploadInto(cloudContainer, argFolder, argFile, argContentType)
        End Function

        Friend Function BlobExists(ByVal argFolder As String, ByVal argName As String) As Boolean
            Try
                cloudContainer.GetBlobReference(BlobPath(argFolder, argName)).FetchAttributes()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Deletes blob argFolder/argName (argFolder "" means argName is the whole name); False when
        ''' there was none or on error.
        ''' </summary>
        Friend Function DeleteBlob(ByVal argFolder As String, ByVal argName As String) As Boolean
            Return DeleteIn(cloudContainer, argFolder, argName)
        End Function

        ''' <summary>
        ''' The blob's ETag, which changes with every write of it; "" on error.
        ''' </summary>
        Friend Function BlobEtag(ByVal argFolder As String, ByVal argName As String) As String
            Try
                Dim blob As CloudBlob = cloudContainer.GetBlobReference(BlobPath(argFolder, argName))
                blob.FetchAttributes()
                Return blob.Properties.ETag
            Catch ex As Exception
                m_LastErrorEx = ex
                Return ""
            End Try
        End Function

        Private Function QueryBlobsFoldersIn(ByVal argContainer As CloudBlobContainer, ByVal argFolder As String) As List(Of String)
            Try
                Dim folders As New List(Of String)
                For Each item As IListBlobItem In argContainer.GetDirectoryReference(argFolder.Trim("/"c)).ListBlobs()
                    If TypeOf item Is CloudBlobDirectory Then
                        folders.Add(System.Uri.UnescapeDataString(item.Uri.Segments.Last().TrimEnd("/"c)))
                    End If
                Next
                Return folders
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        Private Function UploadInto(ByVal argContainer As CloudBlobContainer, ByVal argFolder As String, ByVal argFile As String, ByVal argContentType As String) As Boolean
            Try
                Dim options As BlobRequestOptions = New BlobRequestOptions() With {.Timeout = TimeSpan.FromMinutes(15)}
                Dim blob As CloudBlob = argContainer.GetBlobReference(BlobPath(argFolder, FileNameOf(argFile)))
                If argContentType <> "" Then blob.Properties.ContentType = argContentType
                blob.UploadFile(argFile, options)
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Private Function DeleteIn(ByVal argContainer As CloudBlobContainer, ByVal argFolder As String, ByVal argName As String) As Boolean
            Try
                Return argContainer.GetBlobReference(BlobPath(argFolder, argName)).DeleteIfExists()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The file name of a local path, with "\" or "/" before it.
        ''' </summary>
        Private Function FileNameOf(ByVal argFile As String) As String
            Return argFile.Substring(argFile.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
        End Function

#End Region

#Region "Public tiles"

        ''' <summary>
        ''' The account's public container "&lt;GoUID&gt;-pub" (blobs readable by anyone, for published
        ''' map tiles), created when missing.
        ''' </summary>
        Friend Function CreatePubContainer() As Boolean
            Try
                cloudContainerPub = cloudClient.GetContainerReference(m_GoUID & "-pub")
                If cloudContainerPub.CreateIfNotExist() Then
                    cloudContainerPub.SetPermissions(New BlobContainerPermissions() With {.PublicAccess = BlobContainerPublicAccessType.Blob})
                End If
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Friend Function QueryBlobsPub(ByVal argFolder As String) As List(Of GoCloudBlob)
            Return QueryBlobsIn(cloudContainerPub, argFolder)
        End Function

        Friend Function QueryBlobsFoldersPub(ByVal argFolder As String) As List(Of String)
            Return QueryBlobsFoldersIn(cloudContainerPub, argFolder)
        End Function

        ''' <summary>
        ''' Writes a tile file as tile/&lt;cache&gt;/&lt;level&gt;/&lt;folder&gt;/&lt;file name&gt; of the
        ''' public container (the cache name lowercased, as the published tile URL has it). Returns the
        ''' bytes added: the file's length, or 0 when it replaced a tile; 0 on error.
        ''' </summary>
        Friend Function LoadTileToPub(ByVal argCacheName As String, ByVal argLevel As String, ByVal argFolder As String, ByVal argFile As String) As Double
            Try
                Dim options As BlobRequestOptions = New BlobRequestOptions() With {.Timeout = TimeSpan.FromMinutes(15)}
                Dim blob As CloudBlob = cloudContainerPub.GetBlobReference("tile/" & argCacheName.ToLower & "/" & argLevel & "/" & argFolder & "/" & FileNameOf(argFile))
                Dim size As Double = New System.IO.FileInfo(argFile).Length
                If blob.DeleteIfExists Then
                    size = 0
                End If
                blob.UploadFile(argFile, options)
                Return size
            Catch ex As Exception
                m_LastErrorEx = ex
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Deletes a blob of the public container and returns the bytes freed; 0 on error.
        ''' </summary>
        Friend Function DeleteBlobPub(ByVal argFolder As String, ByVal argName As String) As Double
            Try
                Dim blob As CloudBlob = cloudContainerPub.GetBlobReference(BlobPath(argFolder, argName))
                blob.FetchAttributes()
                Dim size As Double = blob.Properties.Length
                blob.Delete()
                Return size
            Catch ex As Exception
                m_LastErrorEx = ex
                Return 0
            End Try
        End Function

#End Region

#Region "3D viewer"

        ''' <summary>
        ''' The account's 3D viewer container "&lt;GoUID&gt;-3d" (blobs readable by anyone, for the web
        ''' viewer), created when missing.
        ''' </summary>
        Friend Function Create3dContainer() As Boolean
            Try
                cloudContainer3d = cloudClient.GetContainerReference(m_GoUID & "-3d")
                If cloudContainer3d.CreateIfNotExist() Then
                    cloudContainer3d.SetPermissions(New BlobContainerPermissions() With {.PublicAccess = BlobContainerPublicAccessType.Blob})
                End If
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        Friend Function QueryBlobs3d(ByVal argFolder As String) As List(Of GoCloudBlob)
            Return QueryBlobsIn(cloudContainer3d, argFolder)
        End Function

        Friend Function QueryBlobsFolders3d(ByVal argFolder As String) As List(Of String)
            Return QueryBlobsFoldersIn(cloudContainer3d, argFolder)
        End Function

        ''' <summary>
        ''' As UploadTo, into the 3D viewer container.
        ''' </summary>
        Friend Function UploadTo3d(ByVal argFolder As String, ByVal argFile As String, Optional ByVal argMode As String = "", Optional ByVal argContentType As String = "") As Boolean
            Return UploadInto(cloudContainer3d, argFolder, argFile, argContentType)
        End Function

        ''' <summary>
        ''' As DownloadTo, from the 3D viewer container. Callers pass "" as argMode.
        ''' </summary>
        Friend Function Download3DTo(ByVal argFolder As String, ByVal argName As String, ByVal argLocalFolder As String, ByVal argMode As String) As Boolean
            Return DownloadFrom(cloudContainer3d, argFolder, argName, argLocalFolder)
        End Function

        Friend Function DeleteBlob3d(ByVal argFolder As String, ByVal argName As String) As Boolean
            Return DeleteIn(cloudContainer3d, argFolder, argName)
        End Function

#End Region

    End Class
End Namespace
