' Updates single rows of the "gocontainers" Azure table, each keyed by the PartitionKey and RowKey
' of the GoContainerEntity passed in. Every method builds its own table client and data service
' context from cloudaccount, reads the stored entity through that context, marks it updated and
' saves it with retries. UpdateGoContainer3dUser1 and UpdateGoContainer3dUser2 first copy one user
' field from the argument onto the stored entity. The other three write the entity back as loaded.
' Failures never escape: the exception is kept in m_LastErrorEx and False is returned, so callers
' must check the result before reading that field.
Imports System.Drawing.Imaging
Imports System.Web
Imports System.Linq
Imports System.Data.Services.Client
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports Newtonsoft.Json

Namespace GalveRio
    Partial Friend Class GsGoBlobService
        ' cloudaccount and m_LastErrorEx are declared in the base class, DeedRunner10.clsPublicBlob.


#Region "own3d User"


        ''' <summary>
        ''' Reads the stored row matching the argument's keys and writes it back as read, without
        ''' copying any value from the argument.
        ''' </summary>
        Friend Function UpdateGoContainer3dUser5(ByVal argGoContainer As GoContainerEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoContainerEntity)("gocontainers") _
                            Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey _
                            Select t
                ' FirstOrDefault gives Nothing when no row matches the keys, and UpdateObject then
                ' throws. That failure, like a failed query or save, ends in the Catch block with
                ' a False result.
                Dim logEntry As GoContainerEntity = query.FirstOrDefault()
                ' UpdateObject needs an entity that this context is tracking. The one returned by
                ' its own query is tracked, while argGoContainer is not attached to the context.
                context.UpdateObject(logEntry)
                ' The request is sent only at this point. If it fails after its retries, the
                ' exception is caught below.
                context.SaveChangesWithRetries()
                Return True
            Catch Ex As Exception
                ' The most recent failure overwrites any earlier one in this shared field.
                m_LastErrorEx = Ex
                Return False
            End Try
        End Function

        Friend Function UpdateGoContainer3dUser1(ByVal argGoContainer As GoContainerEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoContainerEntity)("gocontainers") _
                            Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey _
                            Select t
                Dim logEntry As GoContainerEntity = query.FirstOrDefault()
                ' Only User3d1 is taken from the argument. Every other property keeps the stored
                ' value loaded by the query.
                logEntry.User3d1 = argGoContainer.User3d1
                context.UpdateObject(logEntry)
                context.SaveChangesWithRetries()
                Return True
            Catch Ex As Exception
                m_LastErrorEx = Ex
                Return False
            End Try
        End Function
        ''' <summary>
        ''' Follows the same steps as UpdateGoContainer3dUser1, but copies only User3d2.
        ''' </summary>
        Friend Function UpdateGoContainer3dUser2(ByVal argGoContainer As GoContainerEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoContainerEntity)("gocontainers") _
                            Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey _
                            Select t
                Dim logEntry As GoContainerEntity = query.FirstOrDefault()
                logEntry.User3d2 = argGoContainer.User3d2
                context.UpdateObject(logEntry)
                context.SaveChangesWithRetries()
                Return True
            Catch Ex As Exception
                m_LastErrorEx = Ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reads the row matching the argument's keys and saves it back with no property copied
        ''' from the argument.
        ''' </summary>
        Friend Function UpdateGoContainer3dUser3(ByVal argGoContainer As GoContainerEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoContainerEntity)("gocontainers") _
                            Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey _
                            Select t
                Dim logEntry As GoContainerEntity = query.FirstOrDefault()
                context.UpdateObject(logEntry)
                context.SaveChangesWithRetries()
                Return True
            Catch Ex As Exception
                m_LastErrorEx = Ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Follows the same read, mark and save sequence as UpdateGoContainer3dUser3.
        ''' </summary>
        Friend Function UpdateGoContainer3dUser4(ByVal argGoContainer As GoContainerEntity) As Boolean
            Try
                Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
                Dim context As TableServiceContext = cloudTableClient.GetDataServiceContext()
                Dim query = From t In context.CreateQuery(Of GoContainerEntity)("gocontainers") _
                            Where t.PartitionKey = argGoContainer.PartitionKey AndAlso t.RowKey = argGoContainer.RowKey _
                            Select t

                ' If no row matches, UpdateObject below receives Nothing and throws, so the method
                ' returns False.
                Dim logEntry As GoContainerEntity = query.FirstOrDefault()
                context.UpdateObject(logEntry)
                context.SaveChangesWithRetries()
                Return True
            Catch Ex As Exception
                m_LastErrorEx = Ex
                Return False
            End Try
        End Function
#End Region
    End Class
End Namespace
