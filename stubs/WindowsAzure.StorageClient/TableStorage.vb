' Stand-in for the old Azure storage client (Microsoft.WindowsAzure.StorageClient 1.x, which is not
' served): the table classes under their old names, handing each call on to the served NuGet package
' WindowsAzure.Storage 9.3.3. An entity keeps its own public properties as the columns of its row;
' a context tracks the entities its queries return, queues AddObject/UpdateObject/DeleteObject and
' sends them on SaveChangesWithRetries. The tables are made beforehand, by data/schema/make-tables.py.

Imports System.Linq.Expressions
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Table

Namespace Microsoft.WindowsAzure.StorageClient

    ''' <summary>
    ''' Base of every table entity: the two keys and the time of the last change; every other public
    ''' read/write property of the entity class is a column.
    ''' </summary>
    Public MustInherit Class TableServiceEntity
        Implements ITableEntity

        Public Property PartitionKey As String Implements ITableEntity.PartitionKey
        Public Property RowKey As String Implements ITableEntity.RowKey
        Public Property Timestamp As DateTime

        Private Property TableTimestamp As DateTimeOffset Implements ITableEntity.Timestamp
            Get
                Return New DateTimeOffset(DateTime.SpecifyKind(Timestamp, DateTimeKind.Utc))
            End Get
            Set(value As DateTimeOffset)
                Timestamp = value.UtcDateTime
            End Set
        End Property

        Private Property TableETag As String Implements ITableEntity.ETag

        Private Sub ReadEntity(properties As IDictionary(Of String, EntityProperty), operationContext As OperationContext) Implements ITableEntity.ReadEntity
            TableEntity.ReadUserObject(Me, properties, operationContext)
        End Sub

        Private Function WriteEntity(operationContext As OperationContext) As IDictionary(Of String, EntityProperty) Implements ITableEntity.WriteEntity
            Return TableEntity.WriteUserObject(Me, operationContext)
        End Function

    End Class

    ''' <summary>
    ''' The table service of an account.
    ''' </summary>
    Public Class CloudTableClient

        Private ReadOnly m_Client As Global.Microsoft.WindowsAzure.Storage.Table.CloudTableClient

        Friend Sub New(argClient As Global.Microsoft.WindowsAzure.Storage.Table.CloudTableClient)
            m_Client = argClient
        End Sub

        ''' <summary>
        ''' A new context: it tracks only what its own queries and AddObject calls give it.
        ''' </summary>
        Public Function GetDataServiceContext() As TableServiceContext
            Return New TableServiceContext(m_Client)
        End Function

    End Class

    ''' <summary>
    ''' Queries of one or more tables, and the changes queued for them until SaveChangesWithRetries.
    ''' </summary>
    Public Class TableServiceContext

        Private ReadOnly m_Client As Global.Microsoft.WindowsAzure.Storage.Table.CloudTableClient
        ' Entity (by reference) to the table it came from or goes to.
        Private ReadOnly m_Tracked As New Dictionary(Of Object, String)
        Private ReadOnly m_Pending As New List(Of KeyValuePair(Of String, TableOperation))

        Friend Sub New(argClient As Global.Microsoft.WindowsAzure.Storage.Table.CloudTableClient)
            m_Client = argClient
        End Sub

        ''' <summary>
        ''' The rows of a table as entities of type T, for LINQ: Where on PartitionKey, RowKey and the
        ''' other columns is sent to the server; First, FirstOrDefault and enumeration run the query.
        ''' </summary>
        Public Function CreateQuery(Of T As {TableServiceEntity, New})(entitySetName As String) As IQueryable(Of T)
            Dim query As TableQuery(Of T) = m_Client.GetTableReference(entitySetName).CreateQuery(Of T)()
            Return New TrackingQuery(Of T)(query, New TrackingProvider(query.Provider, Me, entitySetName))
        End Function

        Public Sub AddObject(entitySetName As String, entity As Object)
            If entity Is Nothing Then Throw New ArgumentNullException("entity")
            m_Tracked(entity) = entitySetName
            m_Pending.Add(New KeyValuePair(Of String, TableOperation)(entitySetName, TableOperation.Insert(DirectCast(entity, ITableEntity))))
        End Sub

        ''' <summary>
        ''' Queues a merge of the entity's columns into its stored row; the row must be unchanged since
        ''' this context read it (its ETag).
        ''' </summary>
        Public Sub UpdateObject(entity As Object)
            m_Pending.Add(New KeyValuePair(Of String, TableOperation)(TableOf(entity), TableOperation.Merge(DirectCast(entity, ITableEntity))))
        End Sub

        Public Sub DeleteObject(entity As Object)
            m_Pending.Add(New KeyValuePair(Of String, TableOperation)(TableOf(entity), TableOperation.Delete(DirectCast(entity, ITableEntity))))
        End Sub

        ''' <summary>
        ''' Sends the queued changes in order, each with the client's retry policy; the first failure
        ''' throws and the changes after it stay queued. Mono at times loses the answer to a request
        ''' that the store has done, so a retry that finds the change made (the row inserted: 409, the
        ''' row changed: 412, the row deleted: 404) counts as done.
        ''' </summary>
        Public Sub SaveChangesWithRetries()
            While m_Pending.Count > 0
                Dim change As KeyValuePair(Of String, TableOperation) = m_Pending(0)
                Dim context As New OperationContext
                Try
                    m_Client.GetTableReference(change.Key).Execute(change.Value, Nothing, context)
                Catch ex As StorageException When context.RequestResults.Count > 1 AndAlso
                                                  (ex.RequestInformation.HttpStatusCode = 409 OrElse ex.RequestInformation.HttpStatusCode = 412 OrElse
                                                   (ex.RequestInformation.HttpStatusCode = 404 AndAlso change.Value.OperationType = TableOperationType.Delete))
                End Try
                If change.Value.OperationType = TableOperationType.Delete Then m_Tracked.Remove(change.Value.Entity)
                m_Pending.RemoveAt(0)
            End While
        End Sub

        Private Function TableOf(entity As Object) As String
            If entity Is Nothing Then Throw New ArgumentNullException("entity")
            Dim tableName As String = Nothing
            If Not m_Tracked.TryGetValue(entity, tableName) Then
                Throw New InvalidOperationException("The context is not currently tracking the entity.")
            End If
            Return tableName
        End Function

        Friend Sub Track(entity As Object, tableName As String)
            If TypeOf entity Is ITableEntity Then m_Tracked(entity) = tableName
        End Sub

        ''' <summary>
        ''' Hands LINQ on to the package's table query and records each entity it returns, so that
        ''' UpdateObject and DeleteObject know its table.
        ''' </summary>
        Private Class TrackingProvider
            Implements IQueryProvider

            Private ReadOnly m_Inner As IQueryProvider
            Private ReadOnly m_Context As TableServiceContext
            Private ReadOnly m_Table As String

            Friend Sub New(argInner As IQueryProvider, argContext As TableServiceContext, argTable As String)
                m_Inner = argInner
                m_Context = argContext
                m_Table = argTable
            End Sub

            Public Function CreateQuery(expression As Expression) As IQueryable Implements IQueryProvider.CreateQuery
                Dim elementType As Type = expression.Type.GetGenericArguments()(0)
                Dim method As MethodInfo = GetType(TrackingProvider).GetMethod("CreateQueryOf", BindingFlags.Instance Or BindingFlags.Public).MakeGenericMethod(elementType)
                Return DirectCast(method.Invoke(Me, New Object() {expression}), IQueryable)
            End Function

            Public Function CreateQueryOf(Of TElement)(expression As Expression) As IQueryable(Of TElement) Implements IQueryProvider.CreateQuery
                Return New TrackingQuery(Of TElement)(m_Inner.CreateQuery(Of TElement)(expression), Me)
            End Function

            Public Function Execute(expression As Expression) As Object Implements IQueryProvider.Execute
                Dim result As Object = m_Inner.Execute(expression)
                m_Context.Track(result, m_Table)
                Return result
            End Function

            Public Function ExecuteOf(Of TResult)(expression As Expression) As TResult Implements IQueryProvider.Execute
                Dim result As TResult
                Try
                    result = m_Inner.Execute(Of TResult)(expression)
                Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
                    ' The package runs First/FirstOrDefault through reflection; its own error is the useful one.
                    ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                    Throw
                End Try
                m_Context.Track(result, m_Table)
                Return result
            End Function

            Friend Iterator Function Enumerate(Of TElement)(argInner As IQueryable(Of TElement)) As IEnumerator(Of TElement)
                For Each item As TElement In argInner
                    m_Context.Track(item, m_Table)
                    Yield item
                Next
            End Function

        End Class

        Private Class TrackingQuery(Of TElement)
            Implements IOrderedQueryable(Of TElement)

            Private ReadOnly m_Inner As IQueryable(Of TElement)
            Private ReadOnly m_Provider As TrackingProvider

            Friend Sub New(argInner As IQueryable(Of TElement), argProvider As TrackingProvider)
                m_Inner = argInner
                m_Provider = argProvider
            End Sub

            Public ReadOnly Property ElementType As Type Implements IQueryable.ElementType
                Get
                    Return m_Inner.ElementType
                End Get
            End Property

            Public ReadOnly Property Expression As Expression Implements IQueryable.Expression
                Get
                    Return m_Inner.Expression
                End Get
            End Property

            Public ReadOnly Property Provider As IQueryProvider Implements IQueryable.Provider
                Get
                    Return m_Provider
                End Get
            End Property

            Public Function GetEnumerator() As IEnumerator(Of TElement) Implements IEnumerable(Of TElement).GetEnumerator
                Return m_Provider.Enumerate(m_Inner)
            End Function

            Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
                Return GetEnumerator()
            End Function

        End Class

    End Class

End Namespace
