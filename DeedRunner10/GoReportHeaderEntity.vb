' Describes a report header row in table storage, keyed like GoReportEntity with the project ID as
' partition and the report ID as row key. It carries link, GPS and update details in place of the
' report XML.
Option Compare Text
Public Class GoReportHeaderEntity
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
    Public Property LinkInfo As String = ""
    Public Property GPSInfo As String = ""
    Public Property DeviceID As String = ""
    Public Property Latitude As String = "0"
    Public Property Longitude As String = "0"
    Public Property LastUpdated As String = ""
End Class
