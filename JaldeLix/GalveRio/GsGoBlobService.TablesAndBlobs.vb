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

#Region "Tables"

        Private Function NewContext() As TableServiceContext
            Return cloudaccount.CreateCloudTableClient().GetDataServiceContext()
        End Function

        ''' <summary>
        ''' The rows of partition argPartition of table argTable; an empty list when it has none, Nothing on error.
        ''' </summary>
        Private Function QueryRows(Of T As {TableServiceEntity, New})(ByVal argTable As String, ByVal argPartition As String) As List(Of T)
            Try
                Return (From r In NewContext().CreateQuery(Of T)(argTable) Where r.PartitionKey = argPartition Select r).ToList()
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        Private Function FindRow(Of T As {TableServiceEntity, New})(ByVal argContext As TableServiceContext, ByVal argTable As String, ByVal argPartition As String, ByVal argRow As String) As T
            Return (From r In argContext.CreateQuery(Of T)(argTable) Where r.PartitionKey = argPartition AndAlso r.RowKey = argRow Select r).FirstOrDefault()
        End Function

        ''' <summary>
        ''' One row of table argTable; Nothing when there is none or on error.
        ''' </summary>
        Private Function QueryRow(Of T As {TableServiceEntity, New})(ByVal argTable As String, ByVal argPartition As String, ByVal argRow As String) As T
            Try
                Return FindRow(Of T)(NewContext(), argTable, argPartition, argRow)
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds an empty row, which the caller then fills through the table's Query and Update members;
        ''' False if its key is taken.
        ''' </summary>
        Private Function AddRow(ByVal argTable As String, ByVal argEntity As TableServiceEntity) As Boolean
            Try
                Dim context As TableServiceContext = NewContext()
                context.AddObject(argTable, argEntity)
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reads the stored row with argEntity's keys, lets argCopy write argEntity's columns into it
        ''' and saves it; with argCopy Nothing the row is deleted instead.
        ''' </summary>
        Private Function SaveRow(Of T As {TableServiceEntity, New})(ByVal argTable As String, ByVal argEntity As T, ByVal argCopy As Action(Of T)) As Boolean
            Try
                Dim context As TableServiceContext = NewContext()
                Dim stored As T = FindRow(Of T)(context, argTable, argEntity.PartitionKey, argEntity.RowKey)
                If argCopy Is Nothing Then
                    context.DeleteObject(stored)
                Else
                    argCopy(stored)
                    context.UpdateObject(stored)
                End If
                context.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

#End Region

#Region "Account"

        ''' <summary>
        ''' Writes the account's settings and usage figures (Settings, ActiveConnections and its date,
        ''' UsedStorage and its date, FullStorageDate) to its stored row. Plan, expiry and storage limit
        ''' are not written from here.
        ''' </summary>
        Friend Function UpdateGoContainer(ByVal argGoContainer As GoContainerEntity) As Boolean
            Return SaveRow("gocontainers", argGoContainer, Sub(account)
                                                                With account
                                                                    .Settings = argGoContainer.Settings
                                                                    .ActiveConnections = argGoContainer.ActiveConnections
                                                                    .ActiveConnectionsDate = argGoContainer.ActiveConnectionsDate
                                                                    .UsedStorage = argGoContainer.UsedStorage
                                                                    .UsedStorageDate = argGoContainer.UsedStorageDate
                                                                    .FullStorageDate = argGoContainer.FullStorageDate
                                                                End With
                                                            End Sub)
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
            Return SaveRow("goprojects", New GoProjectEntity(m_GoUID, argProjectID.ToLower), Sub(project) project.BlobUpdate = DateTime.UtcNow.ToString("o"))
        End Function

        ''' <summary>
        ''' A project of the current account; Nothing when there is none or on error.
        ''' </summary>
        Friend Function QueryGoProject(ByVal argProjectID As String) As GoProjectEntity
            Return QueryRow(Of GoProjectEntity)("goprojects", m_GoUID, argProjectID.ToLower)
        End Function

        Friend Function AddGoProject(ByVal argProjectID As String) As Boolean
            Return AddRow("goprojects", New GoProjectEntity(m_GoUID, argProjectID.ToLower))
        End Function

        Friend Function UpdateGoProject(ByVal argGoProject As GoProjectEntity) As Boolean
            Return SaveRow("goprojects", argGoProject, Sub(project)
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
                                                       End Sub)
        End Function

#End Region

#Region "Forms"

        ''' <summary>
        ''' The forms of an account (WebID); an empty list when it has none, Nothing on error.
        ''' </summary>
        Friend Function QueryGoForms(ByVal argWebID As String) As List(Of GoFormEntity)
            Return QueryRows(Of GoFormEntity)("goforms", argWebID.ToLower)
        End Function

        Friend Function QueryGoForm(ByVal argWebID As String, ByVal argFormID As String) As GoFormEntity
            Return QueryRow(Of GoFormEntity)("goforms", argWebID.ToLower, argFormID.ToLower)
        End Function

        Friend Function AddGoForm(ByVal argWebID As String, ByVal argFormID As String) As Boolean
            Return AddRow("goforms", New GoFormEntity(argWebID.ToLower, argFormID.ToLower))
        End Function

        Friend Function UpdateGoForm(ByVal argGoForm As GoFormEntity) As Boolean
            Return SaveRow("goforms", argGoForm, Sub(form)
                                                     With form
                                                         .FormName = argGoForm.FormName
                                                         .FormDescription = argGoForm.FormDescription
                                                         .FormDefinition = argGoForm.FormDefinition
                                                         .InUse = argGoForm.InUse
                                                         .WorkflowID = argGoForm.WorkflowID
                                                         .OfficeProcess = argGoForm.OfficeProcess
                                                     End With
                                                 End Sub)
        End Function

        Friend Function DeleteGoForm(ByVal argGoForm As GoFormEntity) As Boolean
            Return SaveRow("goforms", argGoForm, Nothing)
        End Function

#End Region

#Region "Project forms"

        ''' <summary>
        ''' The forms given to a project; an empty list when it has none, Nothing on error.
        ''' </summary>
        Friend Function QueryGoPForms(ByVal argProjectID As String) As List(Of GoPFormEntity)
            Return QueryRows(Of GoPFormEntity)("gopforms", argProjectID.ToLower)
        End Function

        Friend Function QueryGoPForm(ByVal argProjectID As String, ByVal argFormID As String) As GoPFormEntity
            Return QueryRow(Of GoPFormEntity)("gopforms", argProjectID.ToLower, argFormID.ToLower)
        End Function

        Friend Function AddGoPForm(ByVal argProjectID As String, ByVal argFormID As String) As Boolean
            Return AddRow("gopforms", New GoPFormEntity(argProjectID.ToLower, argFormID.ToLower))
        End Function

        Friend Function UpdateGoPForm(ByVal argGoPForm As GoPFormEntity) As Boolean
            Return SaveRow("gopforms", argGoPForm, Sub(form)
                                                       With form
                                                           .FormName = argGoPForm.FormName
                                                           .FormDescription = argGoPForm.FormDescription
                                                           .FormDefinition = argGoPForm.FormDefinition
                                                           .WorkflowID = argGoPForm.WorkflowID
                                                           .OfficeProcess = argGoPForm.OfficeProcess
                                                       End With
                                                   End Sub)
        End Function

        Friend Function DeleteGoPForm(ByVal argGoPForm As GoPFormEntity) As Boolean
            Return SaveRow("gopforms", argGoPForm, Nothing)
        End Function

#End Region

#Region "Reports"

        ''' <summary>
        ''' The reports of a project, XML included; an empty list when it has none, Nothing on error.
        ''' </summary>
        Friend Function QueryGoReports(ByVal argProjectID As String) As List(Of GoReportEntity)
            Return QueryRows(Of GoReportEntity)("goreports", argProjectID.ToLower)
        End Function

        ''' <summary>
        ''' The same rows as QueryGoReports read as headers: position, link and device, without the XML.
        ''' </summary>
        Friend Function QueryGoReportHeaders(ByVal argProjectID As String) As List(Of GoReportHeaderEntity)
            Return QueryRows(Of GoReportHeaderEntity)("goreports", argProjectID.ToLower)
        End Function

        Friend Function QueryGoReport(ByVal argProjectID As String, ByVal argReportID As String) As GoReportEntity
            Return QueryRow(Of GoReportEntity)("goreports", argProjectID.ToLower, argReportID.ToLower)
        End Function

        Friend Function AddGoReport(ByVal argProjectID As String, ByVal argReportID As String) As Boolean
            Return AddRow("goreports", New GoReportEntity(argProjectID.ToLower, argReportID.ToLower))
        End Function

        Friend Function UpdateGoReport(ByVal argGoReport As GoReportEntity) As Boolean
            Return SaveRow("goreports", argGoReport, Sub(report)
                                                         With report
                                                             .LinkID = argGoReport.LinkID
                                                             .DeviceID = argGoReport.DeviceID
                                                             .FormID = argGoReport.FormID
                                                             .ReportXML = argGoReport.ReportXML
                                                         End With
                                                     End Sub)
        End Function

        Friend Function DeleteGoReport(ByVal argGoReport As GoReportEntity) As Boolean
            Return SaveRow("goreports", argGoReport, Nothing)
        End Function

#End Region

#Region "Devices"

        ''' <summary>
        ''' The devices of an account (godevicelist); Nothing on error.
        ''' </summary>
        Friend Function QueryGoDevices2(ByVal argWebID As String) As List(Of GoDeviceEntity)
            Return QueryRows(Of GoDeviceEntity)("godevicelist", argWebID)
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
                cloudContainerPub = PublicContainer("-pub")
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' The account's container "&lt;GoUID&gt;&lt;argSuffix&gt;", created with its blobs readable by
        ''' anyone when missing.
        ''' </summary>
        Private Function PublicContainer(ByVal argSuffix As String) As CloudBlobContainer
            Dim container As CloudBlobContainer = cloudClient.GetContainerReference(m_GoUID & argSuffix)
            If container.CreateIfNotExist() Then
                container.SetPermissions(New BlobContainerPermissions() With {.PublicAccess = BlobContainerPublicAccessType.Blob})
            End If
            Return container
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
                cloudContainer3d = PublicContainer("-3d")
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
