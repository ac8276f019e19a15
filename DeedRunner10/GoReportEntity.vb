' Describes one report row in table storage, partitioned by project ID with the report ID as row
' key, and holding the report body as an XML string in ReportXML.
Option Compare Text
Public Class GoReportEntity
    Inherits Microsoft.WindowsAzure.StorageClient.TableServiceEntity
    Public Sub New(ByVal ProjectID As String, ByVal ReportID As String)
        Me.PartitionKey = ProjectID
        Me.RowKey = ReportID

    End Sub
    Public Sub New()

    End Sub

    Friend Function ReportID() As String
        Return Me.RowKey
    End Function
    Friend Function ProjectID() As String
        Return Me.PartitionKey
    End Function
    Public Property FormID As String = ""
    Public Property LinkID As String = ""
    Public Property DeviceID As String = ""
    Public Property ReportXML As String = ""

End Class
