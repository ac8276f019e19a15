' Describes one container row in table storage, with the web ID as partition key and the GoUID as
' row key. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text
Public Class GoContainerEntity
    Inherits Microsoft.WindowsAzure.StorageClient.TableServiceEntity
    Public Sub New(ByVal WebID As String, ByVal GoUID As String)
        Me.PartitionKey = WebID
        Me.RowKey = GoUID

    End Sub
    ''' <summary>
    ''' The table client needs this empty constructor to rebuild rows it reads; the keys then come
    ''' from storage.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' These two flags are Friend, so they stay outside the public properties the table client
    ''' writes, and a loaded row starts with both False.
    ''' </summary>
    Friend Property IsExpired As Boolean = False
    Friend Property IsOutofSpace As Boolean = False
    Public Property Connections As Integer
    Public Property Storage As Double = 0
    Public Property UsedStorage As Double = 0
    Public Property UsedStorageDate As DateTime
    Public Property ActiveConnections As Integer
    Public Property ActiveConnectionsDate As DateTime
    Public Property Description As String
    Public Property MapSyncType As String
    Public Property GoEmail As String
    Public Property Password As String
    Public Property IsActive As Integer
    Public Property Expires As DateTime
    Friend Function GoUID() As String
        Return Me.RowKey
    End Function
    Friend Function WebID() As String
        Return Me.PartitionKey
    End Function
    ''' <summary>
    ''' A new container gets the Free plan unless a plan is set.
    ''' </summary>
    Public Property GoPlan As String = "Free"
    Public Property LastName As String
    Public Property FirstName As String
    Public Property Settings As String
    Public Property Created As DateTime
    Public Property SecurePassword As String
    Public Property Salt As String
    Public Property Identifier As String
    Public Property Claims As String
End Class
