' Stand-in for the old Azure storage client (Microsoft.WindowsAzure.StorageClient 1.x, which is not
' served): the storage account under its old name, handing each call on to the served NuGet package
' WindowsAzure.Storage 9.3.3. The program reads the account string from its settings
' (UseDevelopmentStorage=true reaches a local Azurite store).

Namespace Microsoft.WindowsAzure

    ''' <summary>
    ''' A storage account built from an account string, with the blob and table clients of that account.
    ''' </summary>
    Public Class CloudStorageAccount

        Private ReadOnly m_Account As Global.Microsoft.WindowsAzure.Storage.CloudStorageAccount

        Private Sub New(argAccount As Global.Microsoft.WindowsAzure.Storage.CloudStorageAccount)
            m_Account = argAccount
        End Sub

        ''' <summary>
        ''' Reads an account string such as "UseDevelopmentStorage=true" or
        ''' "DefaultEndpointsProtocol=...;AccountName=...;AccountKey=...". Throws on a string that is not one.
        ''' </summary>
        Public Shared Function Parse(connectionString As String) As CloudStorageAccount
            Return New CloudStorageAccount(Global.Microsoft.WindowsAzure.Storage.CloudStorageAccount.Parse(connectionString))
        End Function

        Public Function CreateCloudBlobClient() As StorageClient.CloudBlobClient
            Return New StorageClient.CloudBlobClient(m_Account.CreateCloudBlobClient())
        End Function

        Public Function CreateCloudTableClient() As StorageClient.CloudTableClient
            Return New StorageClient.CloudTableClient(m_Account.CreateCloudTableClient())
        End Function

    End Class

End Namespace
