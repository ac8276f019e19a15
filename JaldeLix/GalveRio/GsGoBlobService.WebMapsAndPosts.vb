' Reads and writes Azure table storage rows for go messages, lines, project webs and posts. Each
' method builds its own table client from the shared cloudaccount and returns either a success
' flag or the rows it found. Every method catches any exception, stores it in m_LastErrorEx and
' returns False or Nothing, so callers must check the result and read that field for the cause.
' Many methods lowercase the IDs they are given before writing or querying, so lookups match
' stored rows whatever casing the caller uses. Moving a project web to a new partition key chains
' AddGoProjectWeb, QueryGoProjectWeb, a recursive UpdateGoProjectWeb and then DeleteGoProjectWeb.
Imports System.Data.Services.Client
Imports System.Security.Cryptography
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports System.Drawing.Imaging
Imports ExifLib
Imports Newtonsoft.Json

Namespace GalveRio
Partial Friend Class GsGoBlobService

    ''' <summary>
    ''' Returns True when goinbox holds at least one row whose partition key is the lowercased web
    ''' ID. FirstOrDefault needs only the first match. A failed query also gives False, and only
    ''' m_LastErrorEx tells it apart from an empty inbox.
    ''' </summary>
    Friend Function HasGoMessages(argWebID As String) As Boolean

        Try
            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()

            Dim ctx = cloudTableClient.GetDataServiceContext()

            Dim msgs = (From t In ctx.CreateQuery(Of GoMessageEntity)("goinbox")
                         Where t.PartitionKey = argWebID.ToLower
                         Select t).FirstOrDefault

            If msgs IsNot Nothing Then
                Return True
            End If
            Return False

        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts a GoLineEntity into golines, keyed by the lowercased project and message IDs.
    ''' Inserting a key pair that already exists makes the service reject the save, so the method
    ''' returns False.
    ''' </summary>
    Friend Function AddGoLine(argProjectID As String, argMessageID As String) As Boolean

        Try

            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tableServiceContext As TableServiceContext = cloudTableClient.GetDataServiceContext()

            Dim goLine As GoLineEntity = New GoLineEntity(argProjectID.ToLower, argMessageID.ToLower)
            ' The timestamp is converted to UTC, so rows written from servers in different time
            ' zones compare consistently.
            goLine.MessageDate = DateTime.Now.ToUniversalTime
            tableServiceContext.AddObject("golines", goLine)
            tableServiceContext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

#Region "public"

    ''' <summary>
    ''' Creates a project web entity from the map name alone. Its other settings stay at whatever
    ''' the GoProjectWeb constructor gives until UpdateGoProjectWeb fills them.
    ''' </summary>
    Friend Function AddGoProjectWeb(argWebMap As String) As Boolean

        Try

            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tableServiceContext As TableServiceContext = cloudTableClient.GetDataServiceContext()

            Dim project As GoProjectWeb = New GoProjectWeb(argWebMap)
            tableServiceContext.AddObject("goprojectweb", project)
            tableServiceContext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the stored row matching argWebMap's partition and row keys, then copies every setting
    ''' onto that tracked entity. When argPartionKey is non-empty and differs from argWebMap's
    ''' partition key, the row is recreated under the new key instead, because table keys cannot be
    ''' changed in place.
    ''' </summary>
    Friend Function UpdateGoProjectWeb(argWebMap As GoProjectWeb, Optional argPartionKey As String = "", Optional argRowKey As String = "") As Boolean

        Try
            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tableServiceContext As TableServiceContext = cloudTableClient.GetDataServiceContext()

            Dim maps = (From t In tableServiceContext.CreateQuery(Of GoProjectWeb)("goprojectweb")
                         Where t.PartitionKey = argWebMap.PartitionKey AndAlso t.RowKey = argWebMap.RowKey
                         Select t).FirstOrDefault

            ' If no row matched, maps is Nothing and this block throws, so the method returns
            ' False.
            With maps
                .Passphrase = argWebMap.Passphrase
                .ProjectID = argWebMap.ProjectID
                .Servers = argWebMap.Servers
                .ViewLimit = argWebMap.ViewLimit
                ' ViewLimit is floored at 100: for example, 40 is stored as 100, while 250 is
                ' stored unchanged.
                If .ViewLimit < 100 Then .ViewLimit = 100
                .Reports = argWebMap.Reports
                .GeoSnaps = argWebMap.GeoSnaps
                .MapProvider = argWebMap.MapProvider
                .Attribution = argWebMap.Attribution
                .ContainerID = argWebMap.ContainerID
                .Media = argWebMap.Media
                .ViewCount = argWebMap.ViewCount
                .Default1 = argWebMap.Default1
                .Default2 = argWebMap.Default2
                .WebID = argWebMap.WebID
            End With

            If argPartionKey <> "" AndAlso argPartionKey <> argWebMap.PartitionKey Then
                ' Have to add then delete.
                Dim tmp As GoProjectWeb = Nothing
                ' The new name is lowercased. QueryGoProjectWeb then looks for the row whose
                ' partition and row keys both equal that lowercased name.
                AddGoProjectWeb(argPartionKey.ToLower)
                tmp = QueryGoProjectWeb(argPartionKey)
                With tmp
                    .Passphrase = argWebMap.Passphrase
                    .ProjectID = argWebMap.ProjectID
                    .Servers = argWebMap.Servers
                    .ViewLimit = argWebMap.ViewLimit
                    .Reports = argWebMap.Reports
                    .GeoSnaps = argWebMap.GeoSnaps
                    .MapProvider = argWebMap.MapProvider
                    .Attribution = argWebMap.Attribution
                    .ContainerID = argWebMap.ContainerID
                    .Media = argWebMap.Media
                    .ViewCount = argWebMap.ViewCount
                    .Default1 = argWebMap.Default1
                    .Default2 = argWebMap.Default2
                    .WebID = argWebMap.WebID
                End With
                ' The recursive call passes tmp's own keys, so it takes the in-place branch, saves
                ' the copied settings and applies the ViewLimit floor there. The old row is
                ' deleted only after that save succeeds.
                If Not UpdateGoProjectWeb(tmp, tmp.PartitionKey, tmp.RowKey) Then Return False
                DeleteGoProjectWeb(maps)
            Else
                ' UpdateObject marks the queried entity as modified, and SaveChangesWithRetries
                ' sends it.
                tableServiceContext.UpdateObject(maps)
                tableServiceContext.SaveChangesWithRetries()
            End If

            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Re-queries the row by argWebMap's keys in a fresh context, because a data service context
    ''' can delete only an entity it is tracking. A missing row makes DeleteObject throw, so the
    ''' method returns False.
    ''' </summary>
    Friend Function DeleteGoProjectWeb(argWebMap As GoProjectWeb) As Boolean

        Try

            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tableServiceContext As TableServiceContext = cloudTableClient.GetDataServiceContext()

            Dim maps = (From t In tableServiceContext.CreateQuery(Of GoProjectWeb)("goprojectweb")
                         Where t.PartitionKey = argWebMap.PartitionKey AndAlso t.RowKey = argWebMap.RowKey
                         Select t).FirstOrDefault
            tableServiceContext.DeleteObject(maps)
            tableServiceContext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    Friend Function QueryGoProjectWeb(argWebMap As String) As GoProjectWeb

        Try
            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()

            Dim ctx = cloudTableClient.GetDataServiceContext()

            ' Both keys must equal the lowercased name. The method returns Nothing when no row
            ' matches as well as on error.
            Return (From t In ctx.CreateQuery(Of GoProjectWeb)("goprojectweb")
                         Where t.PartitionKey = argWebMap.ToLower AndAlso t.RowKey = argWebMap.ToLower
                         Select t).FirstOrDefault


        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try
    End Function

#End Region

    Friend Function AddGoPost(argProjectID As String, argMessageID As String) As Boolean

        Try

            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()
            Dim tableServiceContext As TableServiceContext = cloudTableClient.GetDataServiceContext()

            ' Follows the same pattern as AddGoLine, but writes to the goposts table.
            Dim goPost As GoPostEntity = New GoPostEntity(argProjectID.ToLower, argMessageID.ToLower)
            goPost.MessageDate = DateTime.Now.ToUniversalTime
            tableServiceContext.AddObject("goposts", goPost)
            tableServiceContext.SaveChangesWithRetries()
            Return True
        Catch ex As Exception
            m_LastErrorEx = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Collects every goposts row in the lowercased project partition into a list. An empty list
    ''' means the project has no posts, while Nothing means the query failed.
    ''' </summary>
    Friend Function QueryGoPosts(argProjectID As String) As List(Of GoPostEntity)

        Try
            Dim cloudTableClient As CloudTableClient = cloudaccount.CreateCloudTableClient()

            Dim ctx = cloudTableClient.GetDataServiceContext()

            Dim postQuery = From t In ctx.CreateQuery(Of GoPostEntity)("goposts")
                         Where t.PartitionKey = argProjectID.ToLower
                         Select t

            Dim tmp As New List(Of GoPostEntity)
            ' The query runs only when it is enumerated here, so a service error surfaces inside
            ' this loop and is caught below.
            For Each post As GoPostEntity In postQuery
                tmp.Add(post)
            Next
            Return tmp

        Catch ex As Exception
            m_LastErrorEx = ex
            Return Nothing
        End Try

    End Function

End Class
End Namespace
