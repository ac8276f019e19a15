' Describes one posted message row in table storage, partitioned by project ID with the message ID
' as row key, and carrying sender, address and position details.
Option Compare Text
Public Class GoPostEntity
    Inherits Microsoft.WindowsAzure.StorageClient.TableServiceEntity
    Public Sub New(ByVal GoProjectID As String, ByVal MessageID As String)
        Me.PartitionKey = GoProjectID
        Me.RowKey = MessageID

    End Sub
    Public Sub New()

    End Sub
    Friend Function GoProjectID() As String
        Return Me.PartitionKey
    End Function
    Friend Function MessageID() As String
        Return Me.RowKey
    End Function
    ''' <summary>
    ''' DeviceList is Friend, so it stays outside the public properties the table client writes.
    ''' </summary>
    Friend Property DeviceList As String = ""
    Public Property Subject As String = ""
    Public Property AddressSource As String = ""
    Public Property State As String = ""
    Public Property Country As String = ""
    Public Property County As String = ""
    Public Property ZipCode As String = ""
    Public Property Location As String = ""
    Public Property City As String = ""
    Public Property Address As String = ""
    Public Property MsgType As String = "msg"
    Public Property SenderName As String = ""
    Public Property SenderID As String = ""
    Public Property MessageDate As String
    ''' <summary>
    ''' The coordinates are strings that default to "0" rather than numbers, and MsgType defaults to
    ''' "msg".
    ''' </summary>
    Public Property Longitude As String = "0"
    Public Property Latitude As String = "0"
    Public Property GoUID As String
    Public Property Message As String = ""

End Class
