' Reads and updates single rows in Azure table storage: device log rows in "godevicelog", usage
' log rows in "gousagelog", and device rows in "godevicelist". Each row is found by its
' PartitionKey and RowKey pair. Every method builds its own table client and data service context
' from the shared cloudaccount, so no context or tracked entity is kept between calls. Updates
' read the stored row first, copy only chosen fields from the argument onto it, then save that
' tracked copy. Errors never leave these methods: they are kept in m_LastErrorEx and reported as
' Nothing or False.
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.Services.Client
Imports Newtonsoft.Json

Namespace GalveRio
    Partial Friend Class GsGoBlobService

        ''' <summary>
        ''' Get a GoDeviceLog Item from the godevicelog table
        ''' </summary>
        ''' <param name="ProjectID">Project GUID</param>
        ''' <param name="LogID">Log GUID (File Name)</param>
        ''' <returns>Entity on success, nothing on failure</returns>
        Friend Function QueryGoDeviceLog(ByVal ProjectID As String, ByVal LogID As String) As GoDeviceLog
            Try
                Dim tableClient = cloudaccount.CreateCloudTableClient()
                'Get a data service context
                Dim tableContext = tableClient.GetDataServiceContext()
                ' FirstOrDefault gives at most one entity, because the key pair names one row. A
                ' missing row and a failed query both end up as Nothing.
                Return (From t As GoDeviceLog In tableContext.CreateQuery(Of GoDeviceLog)("godevicelog")
                                           Where t.PartitionKey = ProjectID AndAlso t.RowKey = LogID
                                           Select t).FirstOrDefault
            Catch ex As Exception
                ' Only the last exception is kept, and the next failure in any method overwrites
                ' it. Callers must read it right after a Nothing or False result.
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Get Usage log for a WebID and a LogID
        ''' </summary>
        ''' <param name="LogID">File Name</param>
        Friend Function QueryGoUsageLog(ByVal WebID As String, ByVal LogID As String) As GoUsageLog
            Try
                Dim tableClient = cloudaccount.CreateCloudTableClient()
                'Get a data service context
                Dim tableContext = tableClient.GetDataServiceContext()
                ' In this table the partition is the WebID rather than a project, so the same
                ' LogID under two WebIDs is two separate rows.
                Return (From t As GoUsageLog In tableContext.CreateQuery(Of GoUsageLog)("gousagelog")
                                           Where t.PartitionKey = WebID AndAlso t.RowKey = LogID
                                           Select t).FirstOrDefault
            Catch ex As Exception
                m_LastErrorEx = ex
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Update an existing GoDevice
        ''' </summary>
        Friend Function UpdateGoDevice2(ByVal argGoDevice As GoDeviceEntity) As Boolean
            Try
                Dim tableClient = cloudaccount.CreateCloudTableClient()
                'Get a data service context
                Dim tableContext = tableClient.GetDataServiceContext()
                ' The stored row is read again, not attached from the argument, so the context
                ' tracks the copy it received and saves that one.
                Dim gDeviceQuery = (From t In tableContext.CreateQuery(Of GoDeviceEntity)("godevicelist")
                                    Where t.PartitionKey = argGoDevice.PartitionKey AndAlso t.RowKey = argGoDevice.RowKey
                                    Select t).FirstOrDefault()
                ' If no row matches, gDeviceQuery is Nothing and the first assignment throws
                ' NullReferenceException. The Catch turns this into False with m_LastErrorEx set.
                With gDeviceQuery
                    ' Only these four fields are copied. Any other property set on argGoDevice is
                    ' ignored and keeps its stored value.
                    .GoUID = argGoDevice.GoUID
                    .DeviceDesc = argGoDevice.DeviceDesc
                    .DeviceType = argGoDevice.DeviceType
                    .IsActive = argGoDevice.IsActive
                End With
                tableContext.UpdateObject(gDeviceQuery)
                ' UpdateObject only marks the entity in the context. Nothing is written until
                ' SaveChangesWithRetries, and a save that still fails lands in the Catch.
                tableContext.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Update an existing GoDevice log
        ''' </summary>
        Friend Function UpdateGoDeviceLog(ByVal argGoDevice As GoDeviceLog) As Boolean
            Try
                Dim tableClient = cloudaccount.CreateCloudTableClient()
                'Get a data service context
                Dim tableContext = tableClient.GetDataServiceContext()
                Dim gLogQuery = (From t In tableContext.CreateQuery(Of GoDeviceLog)("godevicelog")
                                    Where t.PartitionKey = argGoDevice.PartitionKey AndAlso t.RowKey = argGoDevice.RowKey
                                    Select t).FirstOrDefault()
                ' Six fields are copied here. The keys come from the fetched row, so changing
                ' PartitionKey or RowKey on the argument picks a different row; it cannot rename
                ' this one.
                With gLogQuery
                    .DeviceDesc = argGoDevice.DeviceDesc
                    .DeviceType = argGoDevice.DeviceType
                    .DeviceID = argGoDevice.DeviceID
                    .IsActive = argGoDevice.IsActive
                    .ActivateDate = argGoDevice.ActivateDate
                    .DeactivateDate = argGoDevice.DeactivateDate
                End With
                tableContext.UpdateObject(gLogQuery)
                tableContext.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Update an existing GoUsageLog
        ''' </summary>
        Friend Function UpdateGoUsageLog(ByVal argGoLog As GoUsageLog) As Boolean
            Try
                Dim tableClient = cloudaccount.CreateCloudTableClient()
                'Get a data service context
                Dim tableContext = tableClient.GetDataServiceContext()
                Dim gLogQuery = (From t In tableContext.CreateQuery(Of GoUsageLog)("gousagelog")
                                    Where t.PartitionKey = argGoLog.PartitionKey AndAlso t.RowKey = argGoLog.RowKey
                                    Select t).FirstOrDefault()
                ' Only ActiveDevices and Storage are written back. For example, a GoUsageLog with
                ' new Storage but stale ActiveDevices overwrites both with the argument's values.
                With gLogQuery
                    .ActiveDevices = argGoLog.ActiveDevices
                    .Storage = argGoLog.Storage
                End With
                ' This follows the same mark-then-save order as the other updates.
                tableContext.UpdateObject(gLogQuery)
                tableContext.SaveChangesWithRetries()
                Return True
            Catch ex As Exception
                m_LastErrorEx = ex
                Return False
            End Try
        End Function

    End Class
End Namespace
