' Measures and clears blob storage for one project or for the whole account by walking virtual
' folder prefixes and adding up each blob's Length in bytes. The Get methods return their totals
' as Double. The Clear methods walk the same prefixes and pass each blob's full name to DeleteBlob
' with an empty first argument. Listing goes through QueryBlobs and QueryBlobsFolders, and the
' tile walk uses their Pub variants. Every method catches all exceptions, so a failed size query
' returns 0 and a failed clear stops silently, possibly after deleting only some blobs.
Imports Microsoft.WindowsAzure.StorageClient

Namespace GalveRio
    Partial Friend Class GsGoBlobService

        ' cloudClient, m_isConnected and m_GoUID are declared in the base class, DeedRunner10.clsPublicBlob.
        Friend cloudContainerPub As CloudBlobContainer
        Dim m_TargetFolder As String = ""
        Dim m_ProjectFolder As String = ""
        Dim m_BlobName As String = ""


        ''' <summary>
        ''' No stored size is read here: each entity returned by QueryGoReports adds a flat 10000,
        ''' so three reports give 30000. An empty list or any exception gives 0.
        ''' </summary>
        Friend Function GetReportSize(argProjectID As String) As Double
            Try
                Dim sz As Double = 0
                Dim reports As List(Of GoReportEntity) = QueryGoReports(argProjectID)
                For Each report As GoReportEntity In reports
                    sz += 10000 ' HERE'S THE GROS ASSUMPTION
                Next
                Return sz
            Catch ex As Exception
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' Adds up Length for every blob returned under the prefix projectID &amp; "/a". For
        ''' example, blobs of 100 and 250 bytes give 350. A failure also returns 0, which looks the
        ''' same as empty storage.
        ''' </summary>
        Friend Function GetStoragea(argProjectID As String) As Double
            Try
                Dim sz As Double = 0
                Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs(argProjectID & "/a")
                For Each cloudblob As GoCloudBlob In cloudblobs
                    sz += cloudblob.Blob.Properties.Length
                Next
                Return sz
            Catch ex As Exception
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' Deletes each blob under the same "/a" prefix that GetStoragea measures. An exception
        ''' ends the loop and leaves the remaining blobs in place, with nothing reported.
        ''' </summary>
        Friend Sub ClearStoragea(argProjectID As String)
            Try
                Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs(argProjectID & "/a")
                For Each cloudblob As GoCloudBlob In cloudblobs
                    DeleteBlob("", cloudblob.Blob.Name)
                Next
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Runs two passes: first the blobs in each subfolder listed under projectID/b, then the
        ''' blobs queried at projectID/b itself.
        ''' </summary>
        Friend Function GetStorageb(argProjectID As String) As Double
            Try
                Dim sz As Double = 0
                Dim folders As List(Of String) = QueryBlobsFolders(argProjectID & "/b")
                For Each folder As String In folders
                    ' The folder name is appended after "/b/", so this path is only right if
                    ' QueryBlobsFolders returns bare folder names rather than full paths.
                    Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs(argProjectID & "/b/" & folder)
                    For Each cloudblob As GoCloudBlob In cloudblobs
                        sz += cloudblob.Blob.Properties.Length
                    Next
                Next
                Dim cloudblobsroot As List(Of GoCloudBlob) = QueryBlobs(argProjectID & "/b")
                For Each cloudblob As GoCloudBlob In cloudblobsroot
                    sz += cloudblob.Blob.Properties.Length
                Next
                Return sz
            Catch ex As Exception
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' Deletes in the same order that GetStorageb measures: the subfolders first, then the
        ''' blobs queried at the "/b" root.
        ''' </summary>
        Friend Sub ClearStorageb(argProjectID As String)
            Try
                Dim folders As List(Of String) = QueryBlobsFolders(argProjectID & "/b")
                For Each folder As String In folders
                    Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs(argProjectID & "/b/" & folder)
                    For Each cloudblob As GoCloudBlob In cloudblobs
                        DeleteBlob("", cloudblob.Blob.Name)
                    Next
                Next
                Dim cloudblobsroot As List(Of GoCloudBlob) = QueryBlobs(argProjectID & "/b")
                For Each cloudblob As GoCloudBlob In cloudblobsroot
                    DeleteBlob("", cloudblob.Blob.Name)
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Counts only the blobs one folder level below "lm/report". No query is made for blobs
        ''' placed directly under "lm/report".
        ''' </summary>
        Friend Function GetAccountStorageMR() As Double
            Try
                Dim sz As Double = 0
                Dim folders As List(Of String) = QueryBlobsFolders("lm/report")
                For Each folder As String In folders
                    Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs("lm/report/" & folder)
                    For Each cloudBlob As GoCloudBlob In cloudblobs
                        sz += cloudBlob.Blob.Properties.Length
                    Next
                Next
                Return sz
            Catch ex As Exception
                Return 0
            End Try
        End Function
        Friend Function GetAccountTileStorage() As Double
            Try
                Dim sz As Double = 0
                ' Each call points cloudContainerPub at the container named m_GoUID followed by
                ' "-pub", before any of the Pub queries run.
                Me.cloudContainerPub = cloudClient.GetContainerReference(m_GoUID + "-pub")
                Dim folders As List(Of String) = QueryBlobsFoldersPub("tile")
                ' Walks exactly three folder levels below "tile" and sizes only the blobs at paths
                ' such as tile/x/y/z. Blobs at shallower levels are never queried.
                For Each folder As String In folders
                    Dim folders1 As List(Of String) = QueryBlobsFoldersPub("tile/" & folder)
                    For Each folder1 As String In folders1
                        Dim folders2 As List(Of String) = QueryBlobsFoldersPub("tile/" & folder & "/" & folder1)
                        For Each folder2 As String In folders2
                            Dim cloudBlobs As List(Of GoCloudBlob) = QueryBlobsPub("tile/" & folder & "/" & folder1 & "/" & folder2)
                            For Each cloudBlob As GoCloudBlob In cloudBlobs
                                sz += cloudBlob.Blob.Properties.Length
                            Next
                        Next
                    Next
                Next
                Return sz
            Catch ex As Exception
            End Try
            ' Unlike the other methods, the catch here is empty, so control falls through to this
            ' line and returns 0.
            Return 0
        End Function

        ''' <summary>
        ''' Uses the same two-level walk as GetAccountStorageMR, rooted at "lm": it lists the
        ''' folders and then sums the blobs queried in each one.
        ''' </summary>
        Friend Function GetAccountStorageMM() As Double
            Try
                Dim sz As Double = 0
                Dim folders As List(Of String) = QueryBlobsFolders("lm")
                For Each folder As String In folders
                    Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs("lm/" & folder)
                    For Each cloudBlob As GoCloudBlob In cloudblobs
                        sz += cloudBlob.Blob.Properties.Length
                    Next
                Next
                Return sz
            Catch ex As Exception
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' Deletes exactly the set of blobs that GetAccountStorageMR sizes.
        ''' </summary>
        Friend Sub ClearAccountStorageMR()
            Try
                Dim folders As List(Of String) = QueryBlobsFolders("lm/report")
                For Each folder As String In folders
                    Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs("lm/report/" & folder)
                    For Each cloudBlob As GoCloudBlob In cloudblobs
                        DeleteBlob("", cloudBlob.Blob.Name)
                    Next
                Next
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Deletes exactly the set of blobs that GetAccountStorageMM sizes.
        ''' </summary>
        Friend Sub ClearAccountStorageMM()
            Try
                Dim folders As List(Of String) = QueryBlobsFolders("lm")
                For Each folder As String In folders
                    Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs("lm/" & folder)
                    For Each cloudBlob As GoCloudBlob In cloudblobs
                        DeleteBlob("", cloudBlob.Blob.Name)
                    Next
                Next
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Uses the account-level prefix "a" with no project segment. Blobs are summed the same way
        ''' as in GetStoragea.
        ''' </summary>
        Friend Function GetAccountStoragea() As Double
            Try
                Dim sz As Double = 0
                Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs("a")
                For Each cloudblob As GoCloudBlob In cloudblobs
                    sz += cloudblob.Blob.Properties.Length
                Next
                Return sz
            Catch ex As Exception
                Return 0
            End Try
        End Function
        ''' <summary>
        ''' The inner query uses the folder name as returned by QueryBlobsFolders("b"), with
        ''' a "b/" prefix added.
        ''' </summary>
        Friend Function GetAccountStorageb() As Double
            ' Unlike GetStorageb, this does not add a second pass for blobs queried directly at
            ' "b". Only the subfolder contents are counted.
            Try
                Dim sz As Double = 0
                Dim folders As List(Of String) = QueryBlobsFolders("b")
                For Each folder As String In folders
                    Dim cloudblobs As List(Of GoCloudBlob) = QueryBlobs("b/" & folder)
                    For Each cloudblob As GoCloudBlob In cloudblobs
                        sz += cloudblob.Blob.Properties.Length
                    Next
                Next
                Return sz
            Catch ex As Exception
                Return 0
            End Try
        End Function


    End Class
End Namespace
