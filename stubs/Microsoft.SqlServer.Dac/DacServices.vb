' Stand-in for DacFx's DacServices, which cannot start under Mono. frmBacPac exports a database
' to a .bacpac file and imports one into a new database through it. The bacpac engine itself (the
' schema model and the data copy) is not here: each call reaches the SQL Server named by the
' connection string, reports what it does through Message and ProgressChanged, and then fails
' with a DacServicesException, at the connection when there is no server, or for want of the
' engine when there is one.
Imports System.Data.SqlClient

Namespace Microsoft.SqlServer.Dac

    Public Class DacServices

        Private ReadOnly m_ConnectionString As String

        Public Event Message As EventHandler(Of DacMessageEventArgs)
        Public Event ProgressChanged As EventHandler(Of DacProgressEventArgs)

        Public Sub New(connectionString As String)
            m_ConnectionString = connectionString
        End Sub

        Public Sub ExportBacpac(packageFileName As String, databaseName As String)
            Run("Exporting database '" & databaseName & "' to " & packageFileName, databaseName)
        End Sub

        Public Sub ImportBacpac(package As BacPackage, databaseName As String)
            ' A new database is made from the package, so the server's master is reached.
            Run("Importing " & package.FileName & " into database '" & databaseName & "'", "master")
        End Sub

        Private Sub Run(operation As String, catalog As String)
            RaiseEvent ProgressChanged(Me, New DacProgressEventArgs(operation))
            Dim builder As New SqlConnectionStringBuilder(m_ConnectionString)
            builder.InitialCatalog = catalog
            RaiseEvent ProgressChanged(Me, New DacProgressEventArgs("Connecting to server '" & builder.DataSource & "'"))
            Try
                Using cn As New SqlConnection(builder.ConnectionString)
                    cn.Open()
                End Using
            Catch ex As Exception
                Fail("Could not connect to server '" & builder.DataSource & "': " & ex.Message, ex)
            End Try
            Fail("This build holds no bacpac engine; the operation was not done.", Nothing)
        End Sub

        Private Sub Fail(text As String, inner As Exception)
            RaiseEvent Message(Me, New DacMessageEventArgs(New DacMessage(text)))
            Throw New DacServicesException(text, inner)
        End Sub

    End Class

    Public Class DacServicesException
        Inherits Exception

        Friend Sub New(message As String, innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class

End Namespace
