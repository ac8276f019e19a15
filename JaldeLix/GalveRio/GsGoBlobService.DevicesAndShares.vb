' Reads and updates Azure table entities for activations, 3D shares and devices, and totals the
' byte size of a blob container, all through the shared cloudaccount. Each method builds its own
' table or blob client and context per call, so no context state carries from one call to the
' next. The update methods share one pattern: query the stored entity by PartitionKey and RowKey,
' copy selected fields from the argument onto it, mark it with UpdateObject and save it with
' retries. Every method catches any exception, stores it in m_LastErrorEx and returns False, 0 or
' Nothing instead of throwing, so callers should read m_LastErrorEx after a failure result.
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient


Namespace GalveRio
Partial Friend Class GsGoBlobService



#Region "GoAccountActivation"
    Friend Function UpdateGoActivation(argGoActivation As GoActivation) As Boolean
        Try
            Dim _tableclient = cloudaccount.CreateCloudTableClient

            Dim _tablecontext As TableServiceContext = _tableclient.GetDataServiceContext()

            ' The stored entity is fetched first so that the update goes through an entity tracked
            ' by this context. If no row matches, FirstOrDefault yields Nothing, the With block
            ' below throws, and the method returns False with m_LastErrorEx set.
            Dim _table = (From t In _tablecontext.CreateQuery(Of GoActivation)("goactivate")
                         Where t.PartitionKey = argGoActivation.PartitionKey AndAlso
                         t.RowKey = argGoActivation.RowKey
                         Select t).FirstOrDefault()

            ' Only AllowForms, Expires and ActivationCount are written; every other property of
            ' argGoActivation is ignored and the stored values stay.
            With _table
                .AllowForms = argGoActivation.AllowForms
                .Expires = argGoActivation.Expires
                .ActivationCount = argGoActivation.ActivationCount
            End With

            _tablecontext.UpdateObject(_table)
            _tablecontext.SaveChangesWithRetries()

            Return True

        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try

    End Function

#End Region


#Region "Sum Container"

    Friend Function SumContainer(ByVal argContainerID As String) As Double

        Try

            Dim _blobclient As CloudBlobClient = cloudaccount.CreateCloudBlobClient

            Dim _container As CloudBlobContainer = _blobclient.GetContainerReference(argContainerID) 'tablename

            'pull all blobs from container and iterate for count
            Dim _bro As New BlobRequestOptions
            ' A flat listing returns every blob, including those under virtual directory prefixes,
            ' as blob items rather than directory entries, so the sum covers the whole container.
            _bro.UseFlatBlobListing = True

            Dim _blobbytes = (From t In _container.ListBlobs(_bro)
                             Select DirectCast(t, CloudBlockBlob))

            ' Sums Properties.Length of every blob, in bytes, as a Double. Any error, including a
            ' blob that is not a block blob failing the DirectCast, returns 0 and sets
            ' m_LastErrorEx, so check m_LastErrorEx to tell an empty container from a failure.
            Return _blobbytes.Sum(Function(x) x.Properties.Length)
        Catch ex As Exception
            m_LastErrorEx = ex
            Return 0
        End Try


    End Function

#End Region


#Region "GoPublishFolder"
    Friend Function QueryGo3DShare(ByVal PubFolder As String, ByVal GOUID As String) As Go3DShare
        Try
            Dim _tableclient = cloudaccount.CreateCloudTableClient

            Dim _tablecontext As TableServiceContext = _tableclient.GetDataServiceContext()
            ' PubFolder is the partition key and GOUID the row key, which together identify at
            ' most one share entity.
            Return (From t In _tablecontext.CreateQuery(Of Go3DShare)("go3dshare")
                       Where t.PartitionKey = PubFolder AndAlso
                       t.RowKey = GOUID
                       Select t).FirstOrDefault()

        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try

    End Function

#End Region

#Region "GoDevice"
    Friend Function QueryGoDevice(ByVal DeviceID As String, ByVal ProjectID As String) As GoPDeviceEntity
        Try
            Dim _tableclient = cloudaccount.CreateCloudTableClient

            Dim _tablecontext As TableServiceContext = _tableclient.GetDataServiceContext()
            ' Devices are keyed by DeviceID as partition and ProjectID as row, so one device can
            ' have a separate entity for each project.
            Return (From t In _tablecontext.CreateQuery(Of GoPDeviceEntity)("godevices")
                       Where t.PartitionKey = DeviceID AndAlso
                       t.RowKey = ProjectID
                       Select t).FirstOrDefault()

        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function
    Friend Function UpdateGoDevice(ByVal argGoDevice As GoPDeviceEntity) As Boolean

        Try
            Dim _tableclient = cloudaccount.CreateCloudTableClient
            Dim _tablecontext As TableServiceContext = _tableclient.GetDataServiceContext()


            'Pull Device from storage table
            Dim _table = (From t In _tablecontext.CreateQuery(Of GoPDeviceEntity)("godevices")
                     Where t.PartitionKey = argGoDevice.PartitionKey AndAlso
                     t.RowKey = argGoDevice.RowKey
                     Select t).FirstOrDefault()

            ' GoUID, DeviceDesc, DeviceType, WebID, IsActive and Permissions are copied; the keys
            ' stay as queried.
            With _table
                .GoUID = argGoDevice.GoUID
                .DeviceDesc = argGoDevice.DeviceDesc
                .DeviceType = argGoDevice.DeviceType
                .WebID = argGoDevice.WebID
                .IsActive = argGoDevice.IsActive
                ' The default mediaedit=0 is written only when Permissions is DBNull.Value; any
                ' other value, Nothing included, is copied unchanged.
                If IsDBNull(argGoDevice.Permissions) Then
                    .Permissions = "mediaedit=0"
                Else
                    .Permissions = argGoDevice.Permissions
                End If

            End With


            ' UpdateObject marks the tracked entity as changed, and SaveChangesWithRetries then
            ' sends it, retrying transient failures under the client's retry policy.
            _tablecontext.UpdateObject(_table)
            _tablecontext.SaveChangesWithRetries()

            Return True

        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try


    End Function
#End Region

    Friend Function UpdateGo3DShare(ByVal argGo3dshare As Go3DShare) As Boolean
        Try
            Dim _tableclient = cloudaccount.CreateCloudTableClient
            Dim _tablecontext As TableServiceContext = _tableclient.GetDataServiceContext()

            ' As in the other updates, a missing row makes the With block below throw, so the
            ' method returns False with m_LastErrorEx set.
            Dim _table = (From t In _tablecontext.CreateQuery(Of Go3DShare)("go3dshare")
                         Where t.PartitionKey = argGo3dshare.PartitionKey AndAlso
                         t.RowKey = argGo3dshare.RowKey
                         Select t).FirstOrDefault()

            ' Only Owner, ShareKey and ShareName change on the stored share.
            With _table
                .Owner = argGo3dshare.Owner
                .ShareKey = argGo3dshare.ShareKey
                .ShareName = argGo3dshare.ShareName
            End With

            _tablecontext.UpdateObject(_table)
            _tablecontext.SaveChangesWithRetries()

            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try

    End Function


End Class
End Namespace
