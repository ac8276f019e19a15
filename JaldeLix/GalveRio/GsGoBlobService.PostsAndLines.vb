' Reads, updates and deletes rows in the "goposts" Azure table and reads rows from "golines", with
' each method opening a fresh table service context from the shared cloudaccount. Posts are
' addressed by PartitionKey and RowKey. QueryGoPost and HasGoPosts lower-case their key arguments,
' while DeleteGoPost and UpdateGoPost use the passed entity's keys as they are. Every method
' catches any exception, stores it in m_LastErrorEx and returns False or Nothing, so callers check
' the return value and read that field for the cause.
Imports System
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Linq
Imports System.Data.Services.Client
Imports System.Collections.Generic

Namespace GalveRio
Partial Friend Class GsGoBlobService

    ''' <summary>
    ''' Re-fetches the stored row through a new context before deleting, because DeleteObject only
    ''' works on an entity that context is tracking; the passed object is used only for its keys.
    ''' </summary>
    Friend Function DeleteGoPost(ByVal argGoPost As GoPostEntity) As Boolean
        Try
            Dim tableClient2 As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim serviceContext2 As TableServiceContext = tableClient2.GetDataServiceContext()

            Dim q2 = From t2 In serviceContext2.CreateQuery(Of GoPostEntity)("goposts") _
                    Where t2.PartitionKey = argGoPost.PartitionKey AndAlso t2.RowKey = argGoPost.RowKey
                    Select t2

            ' If no row matches, either the query or DeleteObject fails, so the method returns
            ' False with the error recorded.
            Dim m As GoPostEntity = q2.FirstOrDefault()
            serviceContext2.DeleteObject(m)
            serviceContext2.SaveChangesWithRetries()
            Return True

        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function QueryGoPost(ByVal ProjectID As String, ByVal MessageID As String) As GoPostEntity
        Try
            Dim tableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim serviceContext As TableServiceContext = tableClient.GetDataServiceContext()

            ' Keys are lower-cased, so a lookup with ProjectID "ABC" searches partition "abc", and
            ' rows stored with upper-case keys are never found here.
            Dim q = From t In serviceContext.CreateQuery(Of GoPostEntity)("goposts") _
                    Where t.PartitionKey = ProjectID.ToLower AndAlso t.RowKey = MessageID.ToLower
                    Select t

            Return q.FirstOrDefault()
        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function

    Friend Function UpdateGoPost(ByVal argGoPost As GoPostEntity) As Boolean
        Try
            Dim tableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim serviceContext As TableServiceContext = tableClient.GetDataServiceContext()

            Dim q = From t In serviceContext.CreateQuery(Of GoPostEntity)("goposts") _
                    Where t.PartitionKey = argGoPost.PartitionKey AndAlso t.RowKey = argGoPost.RowKey
                    Select t

            ' Fields are copied onto the tracked entity so that UpdateObject marks it modified; a
            ' missing row fails at the With block and returns False.
            Dim m As GoPostEntity = q.FirstOrDefault()
            With m
                .Latitude = argGoPost.Latitude
                .Longitude = argGoPost.Longitude
                .MsgType = argGoPost.MsgType
                .Message = argGoPost.Message
                .SenderID = argGoPost.SenderID
                .SenderName = argGoPost.SenderName
                .GoUID = argGoPost.GoUID
                .Address = argGoPost.Address
                .AddressSource = argGoPost.AddressSource
                .State = argGoPost.State
                .City = argGoPost.City
                .MessageDate = argGoPost.MessageDate
                .Subject = argGoPost.Subject

                .Country = argGoPost.Country
                .County = argGoPost.County
                ' Location takes the value of argGoPost.Address.
                .Location = argGoPost.Address
                .ZipCode = argGoPost.ZipCode
            End With

            serviceContext.UpdateObject(m)
            serviceContext.SaveChangesWithRetries()

            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function HasGoPosts(ByVal argDeviceID As String) As Boolean
        Try
            Dim tableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim serviceContext As TableServiceContext = tableClient.GetDataServiceContext()

            Dim q = From t In serviceContext.CreateQuery(Of GoPostEntity)("goposts") _
                    Where t.PartitionKey = argDeviceID.ToLower
                    Select t

            ' First throws on an empty partition, so "no posts" is reported through the Catch: it
            ' returns False and also overwrites m_LastErrorEx.
            Dim gp = q.First()
            If gp IsNot Nothing Then Return True
            Return False
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function QueryGoLines(ByVal argProjectID As String) As List(Of GoLineEntity)
        Try
            Dim tableClient2 As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim serviceContext2 As TableServiceContext = tableClient2.GetDataServiceContext()
            Dim q As IQueryable(Of GoLineEntity)

            q = From t In serviceContext2.CreateQuery(Of GoLineEntity)("golines") _
                    Where t.PartitionKey = argProjectID.ToLower
                    Select t

            Dim listOfAllGoLines As New List(Of GoLineEntity)

            ' Enumerating the query is what sends it to the table; each returned row is copied
            ' into the list.
            For Each c As GoLineEntity In q
                listOfAllGoLines.Add(c)
            Next c

            Return listOfAllGoLines
        Catch ex As Exception
            m_LastErrorEx = ex
            ' Returns Nothing on failure, while a project with no lines yields an empty list.
            Return Nothing
        End Try
    End Function
End Class
End Namespace
