' Stand-in for the old Azure storage client (Microsoft.WindowsAzure.StorageClient 1.x, which is not
' served): the blob classes under their old names, handing each call on to the served NuGet package
' WindowsAzure.Storage 9.3.3. Blobs are block blobs; names use "/" as the folder separator.

Imports System.IO
Imports Microsoft.WindowsAzure.Storage.Blob

Namespace Microsoft.WindowsAzure.StorageClient

    ''' <summary>
    ''' The blob service of an account.
    ''' </summary>
    Public Class CloudBlobClient

        Private ReadOnly m_Client As Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlobClient

        Friend Sub New(argClient As Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlobClient)
            m_Client = argClient
        End Sub

        Public Function GetContainerReference(containerAddress As String) As CloudBlobContainer
            Return New CloudBlobContainer(m_Client.GetContainerReference(containerAddress))
        End Function

    End Class

    Public Enum BlobContainerPublicAccessType
        Off = 0
        Blob = 2
    End Enum

    Public Class BlobContainerPermissions
        Public Property PublicAccess As BlobContainerPublicAccessType = BlobContainerPublicAccessType.Off
    End Class

    ''' <summary>
    ''' Options of one request: its time limit, and whether a listing goes down through the folders.
    ''' </summary>
    Public Class BlobRequestOptions
        Public Property Timeout As TimeSpan
        Public Property UseFlatBlobListing As Boolean

        Friend Shared Function HandOn(argOptions As BlobRequestOptions) As Global.Microsoft.WindowsAzure.Storage.Blob.BlobRequestOptions
            If argOptions Is Nothing OrElse argOptions.Timeout <= TimeSpan.Zero Then Return Nothing
            Return New Global.Microsoft.WindowsAzure.Storage.Blob.BlobRequestOptions() With {
                .ServerTimeout = argOptions.Timeout, .MaximumExecutionTime = argOptions.Timeout}
        End Function
    End Class

    ''' <summary>
    ''' An item of a blob listing: a blob or a folder.
    ''' </summary>
    Public Interface IListBlobItem
        ReadOnly Property Uri As Uri
    End Interface

    Public Class CloudBlobContainer

        Private ReadOnly m_Container As Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlobContainer

        Friend Sub New(argContainer As Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlobContainer)
            m_Container = argContainer
        End Sub

        Public Function CreateIfNotExist() As Boolean
            Return m_Container.CreateIfNotExists()
        End Function

        Public Sub SetPermissions(permissions As BlobContainerPermissions)
            m_Container.SetPermissions(New Global.Microsoft.WindowsAzure.Storage.Blob.BlobContainerPermissions() With {
                .PublicAccess = CType(permissions.PublicAccess, Global.Microsoft.WindowsAzure.Storage.Blob.BlobContainerPublicAccessType)})
        End Sub

        ''' <summary>
        ''' The blob of that name (with its folders, e.g. "lm/abc/photo.jpg"), whether it exists or not.
        ''' </summary>
        Public Function GetBlobReference(blobAddressUri As String) As CloudBlob
            Return New CloudBlockBlob(m_Container.GetBlockBlobReference(blobAddressUri))
        End Function

        Public Function GetDirectoryReference(relativeAddress As String) As CloudBlobDirectory
            Return New CloudBlobDirectory(m_Container.GetDirectoryReference(relativeAddress))
        End Function

        ''' <summary>
        ''' The blobs and folders at the top of the container; with UseFlatBlobListing, every blob.
        ''' </summary>
        Public Function ListBlobs(options As BlobRequestOptions) As IEnumerable(Of IListBlobItem)
            Return CloudBlob.Wrap(m_Container.ListBlobs(Nothing, options IsNot Nothing AndAlso options.UseFlatBlobListing,
                                                         BlobListingDetails.None, BlobRequestOptions.HandOn(options), Nothing))
        End Function

    End Class

    ''' <summary>
    ''' A folder of a container: the blobs whose names start with its prefix.
    ''' </summary>
    Public Class CloudBlobDirectory
        Implements IListBlobItem

        Private ReadOnly m_Directory As Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlobDirectory

        Friend Sub New(argDirectory As Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlobDirectory)
            m_Directory = argDirectory
        End Sub

        Public ReadOnly Property Uri As Uri Implements IListBlobItem.Uri
            Get
                Return m_Directory.Uri
            End Get
        End Property

        ''' <summary>
        ''' The blobs and sub-folders directly in this folder.
        ''' </summary>
        Public Function ListBlobs() As IEnumerable(Of IListBlobItem)
            Return ListBlobs(Nothing)
        End Function

        ''' <summary>
        ''' With UseFlatBlobListing, every blob below this folder.
        ''' </summary>
        Public Function ListBlobs(options As BlobRequestOptions) As IEnumerable(Of IListBlobItem)
            Return CloudBlob.Wrap(m_Directory.ListBlobs(options IsNot Nothing AndAlso options.UseFlatBlobListing,
                                                         BlobListingDetails.None, BlobRequestOptions.HandOn(options), Nothing))
        End Function

    End Class

    Public Class BlobProperties

        Private ReadOnly m_Properties As Global.Microsoft.WindowsAzure.Storage.Blob.BlobProperties

        Friend Sub New(argProperties As Global.Microsoft.WindowsAzure.Storage.Blob.BlobProperties)
            m_Properties = argProperties
        End Sub

        ''' <summary>
        ''' Size in bytes, as last read from the service (a listing, FetchAttributes, upload or download).
        ''' </summary>
        Public ReadOnly Property Length As Long
            Get
                Return m_Properties.Length
            End Get
        End Property

        Public ReadOnly Property LastModifiedUtc As DateTime
            Get
                If m_Properties.LastModified.HasValue Then Return m_Properties.LastModified.Value.UtcDateTime
                Return DateTime.MinValue
            End Get
        End Property

        Public ReadOnly Property ETag As String
            Get
                Return m_Properties.ETag
            End Get
        End Property

        ''' <summary>
        ''' Set here, it is stored by SetProperties or by the next upload.
        ''' </summary>
        Public Property ContentType As String
            Get
                Return m_Properties.ContentType
            End Get
            Set(value As String)
                m_Properties.ContentType = value
            End Set
        End Property

    End Class

    Public Class BlobAttributes

        Private ReadOnly m_Blob As CloudBlob

        Friend Sub New(argBlob As CloudBlob)
            m_Blob = argBlob
        End Sub

        Public ReadOnly Property Properties As BlobProperties
            Get
                Return m_Blob.Properties
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A blob of a container.
    ''' </summary>
    Public Class CloudBlob
        Implements IListBlobItem

        Private ReadOnly m_Blob As Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlob

        Friend Sub New(argBlob As Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlob)
            m_Blob = argBlob
        End Sub

        Friend Shared Iterator Function Wrap(argItems As IEnumerable(Of Global.Microsoft.WindowsAzure.Storage.Blob.IListBlobItem)) As IEnumerable(Of IListBlobItem)
            For Each item In argItems
                If TypeOf item Is Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlockBlob Then
                    Yield New CloudBlockBlob(DirectCast(item, Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlockBlob))
                ElseIf TypeOf item Is Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlob Then
                    Yield New CloudBlob(DirectCast(item, Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlob))
                ElseIf TypeOf item Is Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlobDirectory Then
                    Yield New CloudBlobDirectory(DirectCast(item, Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlobDirectory))
                End If
            Next
        End Function

        ''' <summary>
        ''' The whole name in the container, folders included ("examples/page.html").
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                Return m_Blob.Name
            End Get
        End Property

        Public ReadOnly Property Uri As Uri Implements IListBlobItem.Uri
            Get
                Return m_Blob.Uri
            End Get
        End Property

        Public ReadOnly Property Properties As BlobProperties
            Get
                Return New BlobProperties(m_Blob.Properties)
            End Get
        End Property

        Public ReadOnly Property Attributes As BlobAttributes
            Get
                Return New BlobAttributes(Me)
            End Get
        End Property

        ''' <summary>
        ''' Reads the blob's properties from the service; throws if the blob does not exist.
        ''' </summary>
        Public Sub FetchAttributes()
            m_Blob.FetchAttributes()
        End Sub

        ''' <summary>
        ''' Stores the properties set on Properties (such as ContentType).
        ''' </summary>
        Public Sub SetProperties()
            m_Blob.SetProperties()
        End Sub

        ''' <summary>
        ''' Writes the file as this blob, replacing any blob of the same name; a ContentType set on
        ''' Properties before is stored with it.
        ''' </summary>
        Public Sub UploadFile(fileName As String, options As BlobRequestOptions)
            DirectCast(m_Blob, Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlockBlob).UploadFromFile(fileName, Nothing, BlobRequestOptions.HandOn(options), Nothing)
        End Sub

        ''' <summary>
        ''' Writes the blob to the file, replacing it.
        ''' </summary>
        Public Sub DownloadToFile(fileName As String)
            m_Blob.DownloadToFile(fileName, FileMode.Create)
        End Sub

        Public Sub DownloadToStream(target As Stream, options As BlobRequestOptions)
            m_Blob.DownloadToStream(target, Nothing, BlobRequestOptions.HandOn(options), Nothing)
        End Sub

        ''' <summary>
        ''' The blob's content read as UTF-8 text.
        ''' </summary>
        Public Function DownloadText() As String
            Using buffer As New MemoryStream()
                m_Blob.DownloadToStream(buffer)
                Return System.Text.Encoding.UTF8.GetString(buffer.ToArray())
            End Using
        End Function

        ''' <summary>
        ''' Throws if the blob does not exist.
        ''' </summary>
        Public Sub Delete()
            m_Blob.Delete()
        End Sub

        ''' <summary>
        ''' True if there was a blob to delete.
        ''' </summary>
        Public Function DeleteIfExists() As Boolean
            Return m_Blob.DeleteIfExists()
        End Function

    End Class

    Public Class CloudBlockBlob
        Inherits CloudBlob

        Friend Sub New(argBlob As Global.Microsoft.WindowsAzure.Storage.Blob.CloudBlockBlob)
            MyBase.New(argBlob)
        End Sub

    End Class

End Namespace
