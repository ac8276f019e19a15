Imports System.Configuration
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient

' JaldeLix's GsGoBlobService inherits this class and uses its Friend members, and JaldeLix uses the
' Friend members of the cloud model (GalveRio\GoModels.vb, GsGoCloudDataEntity.vb) built here.
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("JaldeLix")>

''' <summary>
''' The cloud client of the sign-in and the update check: the account, its lookup, its projects and
''' its blob container. JaldeLix's cloud service (GalveRio.GsGoBlobService, g_Blob) inherits it, so
''' these members are written once for both parts. Errors are kept in m_LastErrorEx; the member then
''' returns False or Nothing.
''' </summary>
Public Class clsPublicBlob

    Friend cloudaccount As CloudStorageAccount
    Friend cloudClient As CloudBlobClient
    Friend cloudContainer As CloudBlobContainer
    Protected m_isConnected As Boolean = False
    Protected m_GoUID As String = ""
    Protected m_LastErrorEx As System.Exception

    ''' <summary>
    ''' The signed-in account, set by QueryGoUser and the QueryGoUserbyWebID calls; Nothing when the
    ''' last lookup found no account.
    ''' </summary>
    Friend ReadOnly Property GoUser As GoContainerEntity
    Friend Property GoUID As String

    ''' <summary>
    ''' The account's SecurePassword after a sign-in, kept by the sign-in form so that the next start
    ''' can sign in with QueryGoUserbyWebID4 without the password.
    ''' </summary>
    Friend m_LastSPassword As String = ""

    ''' <summary>
    ''' Builds the account from the program's setting GoStorageConnectionString (App.config; the local
    ''' store is "UseDevelopmentStorage=true"). False when the setting is missing or not an account string.
    ''' </summary>
    Friend Function ConnecttoAzure() As Boolean
        Try
            cloudaccount = CloudStorageAccount.Parse(ConfigurationManager.AppSettings("GoStorageConnectionString"))
            cloudClient = cloudaccount.CreateCloudBlobClient()
            m_isConnected = True
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            m_isConnected = False
            Return False
        End Try
    End Function

    Friend ReadOnly Property IsConnected As Boolean
        Get
            Return m_isConnected
        End Get
    End Property

    ''' <summary>
    ''' Switches to the account of argWebID whose GoUID or Password is argKey, and returns it; Nothing
    ''' (and no account) when there is none.
    ''' </summary>
    Friend Function QueryGoUser(ByVal argWebID As String, ByVal argKey As String) As GoContainerEntity
        Try
            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
            Dim user As GoContainerEntity = (From t In context.CreateQuery(Of GoContainerEntity)("gocontainers")
                                             Where t.PartitionKey = argWebID AndAlso (t.RowKey = argKey OrElse t.Password = argKey)
                                             Select t).FirstOrDefault()
            Return SetGoUser(user)
        Catch ex As Exception
            m_LastErrorEx = ex
            Return SetGoUser(Nothing)
        End Try
    End Function

    ''' <summary>
    ''' The account of argWebID, for a computer already signed in (its GoTools.cfg); a non-empty
    ''' argPassword must also match the account's Password.
    ''' </summary>
    Friend Function QueryGoUserbyWebID(ByVal argWebID As String, ByVal argPassword As String) As GoContainerEntity
        Try
            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
            Dim user As GoContainerEntity = (From t In context.CreateQuery(Of GoContainerEntity)("gocontainers")
                                             Where t.PartitionKey = argWebID
                                             Select t).FirstOrDefault()
            If user IsNot Nothing AndAlso argPassword <> "" AndAlso user.Password <> argPassword Then user = Nothing
            Return SetGoUser(user)
        Catch ex As Exception
            m_LastErrorEx = ex
            Return SetGoUser(Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Sign-in with the account's password; on success m_LastSPassword holds its SecurePassword.
    ''' </summary>
    Friend Function QueryGoUserbyWebID2(ByVal argWebID As String, ByVal argPassword As String) As GoContainerEntity
        Return SignInWith(argWebID, argPassword, Function(user) user.Password = argPassword)
    End Function

    ''' <summary>
    ''' Sign-in with the SecurePassword that an earlier sign-in kept (m_LastSPassword).
    ''' </summary>
    Friend Function QueryGoUserbyWebID4(ByVal argWebID As String, ByVal argSecurePassword As String) As GoContainerEntity
        Return SignInWith(argWebID, argSecurePassword, Function(user) user.SecurePassword = argSecurePassword)
    End Function

    ''' <summary>
    ''' The account of argWebID that argMatches accepts, for a secret that is not empty; on success
    ''' m_LastSPassword holds its SecurePassword.
    ''' </summary>
    Private Function SignInWith(ByVal argWebID As String, ByVal argSecret As String, ByVal argMatches As Func(Of GoContainerEntity, Boolean)) As GoContainerEntity
        Try
            m_LastSPassword = ""
            Dim user As GoContainerEntity = Nothing
            If argSecret <> "" Then
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                user = (From t In context.CreateQuery(Of GoContainerEntity)("gocontainers")
                        Where t.PartitionKey = argWebID
                        Select t).AsEnumerable().FirstOrDefault(argMatches)
            End If
            If user IsNot Nothing Then m_LastSPassword = user.SecurePassword
            Return SetGoUser(user)
        Catch ex As Exception
            m_LastErrorEx = ex
            Return SetGoUser(Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Makes argUser the current account: its GoUID, and its blob container (named by the GoUID,
    ''' created when the store has none yet). Nothing clears them.
    ''' </summary>
    Private Function SetGoUser(ByVal argUser As GoContainerEntity) As GoContainerEntity
        _GoUser = argUser
        cloudContainer = Nothing
        If argUser Is Nothing Then
            m_GoUID = ""
            GoUID = Nothing
        Else
            m_GoUID = argUser.GoUID
            GoUID = argUser.GoUID
            cloudContainer = cloudClient.GetContainerReference(argUser.GoUID)
            cloudContainer.CreateIfNotExist()
        End If
        Return argUser
    End Function

    ''' <summary>
    ''' The projects of the current account (table goprojects, partition GoUID). With
    ''' argIncludeLinked False, projects linked in from another account are left out. Never Nothing:
    ''' an error gives the projects read so far.
    ''' </summary>
    Friend Function QueryGoProjects(ByVal argIncludeLinked As Boolean) As List(Of GoProjectEntity)
        Dim projects As New List(Of GoProjectEntity)
        Try
            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
            Dim query = From t In context.CreateQuery(Of GoProjectEntity)("goprojects")
                        Where t.PartitionKey = m_GoUID
                        Select t
            For Each project As GoProjectEntity In query
                If argIncludeLinked OrElse String.IsNullOrEmpty(project.LinkedProject) Then projects.Add(project)
            Next
        Catch ex As Exception
            m_LastErrorEx = ex
        End Try
        Return projects
    End Function

    ''' <summary>
    ''' The blobs directly in folder argFolder ("lm/abc", with or without slashes around it) of the
    ''' account's container; Nothing on error.
    ''' </summary>
    Friend Function QueryBlobs(ByVal argFolder As String) As List(Of GoCloudBlob)
        Return QueryBlobsIn(cloudContainer, argFolder)
    End Function

    Protected Function QueryBlobsIn(ByVal argContainer As CloudBlobContainer, ByVal argFolder As String) As List(Of GoCloudBlob)
        Try
            Dim folder As String = argFolder.Trim("/"c)
            Dim blobs As New List(Of GoCloudBlob)
            For Each item As IListBlobItem In argContainer.GetDirectoryReference(folder).ListBlobs()
                Dim blob As CloudBlob = TryCast(item, CloudBlob)
                If blob IsNot Nothing Then
                    Dim goBlob As New GoCloudBlob
                    goBlob.Blob = blob
                    goBlob.Name = blob.Name.Substring(blob.Name.LastIndexOf("/"c) + 1)
                    goBlob.Path = folder
                    goBlob.Extension = System.IO.Path.GetExtension(goBlob.Name)
                    blobs.Add(goBlob)
                End If
            Next
            Return blobs
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes blob argFolder/argName of the account's container to argLocalFolder\argName (":" in the
    ''' name becomes "_"), replacing the file.
    ''' </summary>
    Friend Function DownloadTo(ByVal argFolder As String, ByVal argName As String, ByVal argLocalFolder As String) As Boolean
        Return DownloadFrom(cloudContainer, argFolder, argName, argLocalFolder)
    End Function

    Protected Function DownloadFrom(ByVal argContainer As CloudBlobContainer, ByVal argFolder As String, ByVal argName As String, ByVal argLocalFolder As String) As Boolean
        Try
            Dim blob As CloudBlob = argContainer.GetBlobReference(BlobPath(argFolder, argName))
            blob.DownloadToFile(CheckforSlash(argLocalFolder) & argName.Replace(":", "_"))
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The blob name of argName in folder argFolder; an empty folder means argName is the whole name.
    ''' </summary>
    Protected Function BlobPath(ByVal argFolder As String, ByVal argName As String) As String
        Dim folder As String = argFolder.Trim("/"c)
        If folder = "" Then Return argName
        Return folder & "/" & argName
    End Function

    Friend Function CheckforSlash(ByVal argPath As String) As String
        If argPath.EndsWith("\") Then Return argPath
        Return argPath & "\"
    End Function

    ''' <summary>
    ''' Bytes the account may still store (Storage less UsedStorage); below 0 when it is over.
    ''' </summary>
    Friend Function SpaceAvailable() As Double
        Try
            Return GoUser.Storage - GoUser.UsedStorage
        Catch ex As Exception
            m_LastErrorEx = ex
            Return 0
        End Try
    End Function

End Class
