' Describes one form row in table storage, partitioned by web ID with the form ID as row key;
' FormID and WebID read those keys back.
Option Compare Text
Public Class GoFormEntity
    Inherits Microsoft.WindowsAzure.StorageClient.TableServiceEntity

    Public Sub New(ByVal WebID As String, ByVal FormID As String)
        Me.PartitionKey = WebID
        Me.RowKey = FormID

    End Sub
    ''' <summary>
    ''' Empty constructor for the table client to fill rows it reads.
    ''' </summary>
    Public Sub New()

    End Sub
    Friend Function FormID() As String
        Return Me.RowKey
    End Function
    Friend Function WebID() As String
        Return Me.PartitionKey
    End Function
    Public Property FormName As String
    Public Property FormDescription As String
    Public Property FormDefinition As String
    Public Property InUse As Integer = 0
    Public Property WorkflowID As String
    Public Property OfficeProcess As String

End Class
