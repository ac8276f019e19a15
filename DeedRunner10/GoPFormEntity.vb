' Describes one form row in table storage that belongs to a project, partitioned by project ID
' with the form ID as row key, and read back through FormID and ProjectID.
Option Compare Text
Public Class GoPFormEntity
    Inherits Microsoft.WindowsAzure.StorageClient.TableServiceEntity

    Public Sub New(ByVal ProjectID As String, ByVal FormID As String)
        Me.PartitionKey = ProjectID
        Me.RowKey = FormID

    End Sub
    Public Sub New()

    End Sub
    Friend Function FormID() As String
        Return Me.RowKey
    End Function
    Friend Function ProjectID() As String
        Return Me.PartitionKey
    End Function
    Public Property FormName As String
    Public Property FormDescription As String
    Public Property FormDefinition As String
    Public Property WorkflowID As String
    Public Property OfficeProcess As String

End Class
