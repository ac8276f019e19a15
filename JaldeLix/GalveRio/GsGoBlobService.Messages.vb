' Wraps Azure table storage reads and writes for the "gousagelog", "goactivate" and "goinbox"
' tables. Each method builds a new table client and TableServiceContext from the shared
' cloudaccount, runs one query or change, and saves with retries, so no entity tracking carries
' over between calls. Any exception is stored in m_LastErrorEx and the method returns False or
' Nothing, so callers check the result before reading that field. Inbox keys are lowercased when
' written and when looked up by ID, while delete and update reuse the keys already on the passed
' entity.
Imports Microsoft.SqlServer.Server
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Xml.Serialization
Imports System.IO.IsolatedStorage
Imports System.Data.SqlClient
Imports JaldeLix.DalneRex.Cloud
Imports Microsoft.WindowsAzure.CloudStorageAccount


Namespace GalveRio
Partial Class GsGoBlobService

    ' GoUser is declared in the base class, DeedRunner10.clsPublicBlob.


#Region "Queries"

    Friend Function DeleteGoUsageLog(ByVal argGoUsage As GoUsageLog) As Boolean
        Try
            Dim cloudtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim cloudtablectx As TableServiceContext = cloudtableclient.GetDataServiceContext()

            ' The stored row is fetched by the argument's keys so that this new context tracks it,
            ' because DeleteObject works on entities the context is tracking.
            Dim query3 = (From t In cloudtablectx.CreateQuery(Of GoUsageLog)("gousagelog")
                      Where t.PartitionKey = argGoUsage.PartitionKey AndAlso t.RowKey = argGoUsage.RowKey Select t).FirstOrDefault

            cloudtablectx.DeleteObject(query3)
            cloudtablectx.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function AddGoActivation(ByVal argCode As String,
                                    ByVal argProjectID As String) As Boolean
        Try
            Dim cloudtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim cloudtablectx As TableServiceContext = cloudtableclient.GetDataServiceContext()

            ' The code and project ID are lowercased before becoming the constructor arguments, so
            ' later lookups by these values must also lowercase them to match.
            Dim newGoActivation As GoActivation = New GoActivation(argCode.ToLower, argProjectID.ToLower)
            newGoActivation.Expires = Date.Now.ToUniversalTime
            ' GoUser must already be set; if it is Nothing, the resulting exception is caught and
            ' the method returns False with nothing saved.
            newGoActivation.WebID = GoUser.WebID
            cloudtablectx.AddObject("goactivate", newGoActivation)
            cloudtablectx.SaveChangesWithRetries()

            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function AddGoMessage(ByVal argWebID As String, argMessageID As String) As Boolean
        Try
            Dim cloudtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim cloudtablectx As TableServiceContext = cloudtableclient.GetDataServiceContext()

            ' The web ID is the first constructor argument; QueryGoMessages and QueryGoMessage
            ' filter PartitionKey on the lowercased web ID, so lowering here keeps writes and
            ' lookups matching.
            Dim NewGoMessageEntity As GoMessageEntity = New GoMessageEntity(argWebID.ToLower, argMessageID.ToLower)
            cloudtablectx.AddObject("goinbox", NewGoMessageEntity)
            cloudtablectx.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function QueryGoMessages(ByVal argWebID As String) As List(Of GoMessageEntity)
        Try
            Dim cloudtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim cloudtablectx As TableServiceContext = cloudtableclient.GetDataServiceContext()

            ' Filtering on the partition only selects every message stored for that web ID; the
            ' request is not sent until the query is enumerated.
            Dim query As IQueryable(Of GoMessageEntity) = (From t In cloudtablectx.CreateQuery(Of GoMessageEntity)("goinbox")
                                 Where t.PartitionKey = argWebID.ToLower Select t)
            Dim results As New List(Of GoMessageEntity)
            ' Enumerating inside the Try means service errors are caught here, and copying into a
            ' list hands the caller data that needs no open context. An empty inbox returns an
            ' empty list, while Nothing signals an error.
            For Each msg As GoMessageEntity In query
                results.Add(msg)
            Next
            Return results
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function

    Friend Function DeleteGoMessage(ByVal argGoMessage As GoMessageEntity) As Boolean
        Try
            Dim cloudtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim cloudtablectx As TableServiceContext = cloudtableclient.GetDataServiceContext()

            ' Keys come from the passed entity as they are, not lowercased, so it should be an
            ' entity read from the table.
            Dim query = (From t In cloudtablectx.CreateQuery(Of GoMessageEntity)("goinbox")
                          Where t.PartitionKey = argGoMessage.PartitionKey AndAlso t.RowKey = argGoMessage.RowKey Select t).FirstOrDefault

            cloudtablectx.DeleteObject(query)
            cloudtablectx.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function QueryGoMessage(ByVal WebID As String, ByVal MessageID As String) As GoMessageEntity
        Try
            Dim cloudtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim cloudtablectx As TableServiceContext = cloudtableclient.GetDataServiceContext()

            ' Both keys are lowercased to match how AddGoMessage stored them; Nothing is returned
            ' both when no row matches and on error.
            Return (From t In cloudtablectx.CreateQuery(Of GoMessageEntity)("goinbox")
                         Where t.PartitionKey = WebID.ToLower AndAlso t.RowKey = MessageID.ToLower Select t).FirstOrDefault


        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function


    Friend Function UpdateGoMessage(ByVal argGoMessage As GoMessageEntity) As Boolean
        Try
            Dim cloudtableclient As CloudTableClient = cloudaccount.CreateCloudTableClient
            Dim cloudtablectx As TableServiceContext = cloudtableclient.GetDataServiceContext()

            Dim query = (From t In cloudtablectx.CreateQuery(Of GoMessageEntity)("goinbox")
                         Where t.PartitionKey = argGoMessage.PartitionKey AndAlso t.RowKey = argGoMessage.RowKey Select t).FirstOrDefault

            ' Only these six fields are copied onto the tracked row; the keys and any other
            ' properties keep their stored values.
            With query
                .Latitude = argGoMessage.Latitude
                .Longitude = argGoMessage.Longitude
                .MsgType = argGoMessage.MsgType
                .Message = argGoMessage.Message
                .DeviceID = argGoMessage.DeviceID
                .GoProjectID = argGoMessage.GoProjectID
            End With

            ' UpdateObject marks the tracked row as changed so that SaveChangesWithRetries sends
            ' it.
            cloudtablectx.UpdateObject(query)
            cloudtablectx.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

#End Region

End Class
End Namespace
