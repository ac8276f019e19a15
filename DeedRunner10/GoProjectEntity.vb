' Describes one project row in table storage, partitioned by GoUID with the project ID as row key;
' GoUID and GoProjectID read those keys back.
Option Compare Text
Public Class GoProjectEntity
    Inherits Microsoft.WindowsAzure.StorageClient.TableServiceEntity

    Private m_CurrentPermissions As String = Nothing

    ''' <summary>
    ''' The arguments come in the order GoUID then ProjectID, so here the project ID is the row key,
    ''' while GoPostEntity uses it as the partition.
    ''' </summary>
    Public Sub New(ByVal GoUID As String, ByVal ProjectID As String)
        Me.PartitionKey = GoUID
        Me.RowKey = ProjectID

    End Sub
    Public Sub New()

    End Sub
    Public Property Description As String
    Public Property Organization As String
    Public Property County As String
    Public Property KeyWord As String
    Public Property LinkedProject As String
    Public Property LinkedGOUID As String
    Public Property ShareID As String
    Public Property LinkedWebID As String
    Public Property IsActive As Integer
    Public Property BlobUpdate As String
    Friend Function GoProjectID() As String
        Return RowKey
    End Function

    Friend Function GoUID() As String
        Return PartitionKey
    End Function
    Public Property ProjectType As String
    Public Property Country As String
    Public Property State As String
    Public Property MapSyncType As String = ""
    ''' <summary>
    ''' WebID here is an ordinary column, separate from the keys, whereas GoContainerEntity uses the
    ''' web ID as its partition key.
    ''' </summary>
    Public Property WebID As String = ""
    Public Property OwnerWebID As String = ""
    Public Property StartupLatLng As String
    Public Property StartupLevel As String
    Public Property MaxZoomLevel As String
End Class
