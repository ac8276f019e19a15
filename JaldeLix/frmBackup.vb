''' <summary>
''' Backs up, restores and deletes SQLite files in blob storage under the "gcbackup/sqlite" prefix.
''' Upload reads relative names from ListBox1, resolves them against the export folder on g_Form and
''' sends each existing file either to the prefix root or to a subfolder named by its first path
''' segment. The link fills ListView1 with the root blobs and the blobs of each folder, each item
''' tagged with its blob and shown as "folder/name". Restore empties Documents\DalneRex
''' GO\Backup\SQLite and downloads the checked items into it, while delete removes the checked blobs
''' and reloads the list. Each button shows a wait cursor and disables itself until its Finally
''' block restores both.
''' </summary>
Public Class frmBackup

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        Me.Button1.Enabled = False

        Dim sExport As String = g_Form.txtExportFolder.Text

        Dim sName As String
        Dim sFN As String
        Dim sArr() As String

        Try
        For i As Integer = 0 To ListBox1.Items.Count - 1

            sName = Me.ListBox1.Items(i)
            sFN = sExport & "\" & sName
            ' A name such as "db\a.sqlite" splits into "db" and "a.sqlite", so the file goes to
            ' "gcbackup/sqlite/db". A name with only one segment goes to the prefix root, and
            ' deeper paths use only the first segment as the folder.
            sArr = sName.Split("\"c)

            If sArr.Length = 1 Then

                If IO.File.Exists(sFN) Then
                    g_Blob.UploadTo("gcbackup/sqlite", sFN, "", "")
                End If

            Else

                If IO.File.Exists(sFN) Then
                    g_Blob.UploadTo("gcbackup/sqlite/" & sArr(0), sFN, "", "")
                End If

            End If

        Next

        Finally
        Me.Cursor = Cursors.Default
        Me.Button1.Enabled = True
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        Me.ListView1.Items.Clear()
        Dim foldx As List(Of GalveRio.GoCloudBlob)
        Dim blobs As List(Of GalveRio.GoCloudBlob) = g_Blob.QueryBlobs("gcbackup/sqlite/")
        Dim lvi As ListViewItem
        Dim lvitem As ListViewItem

        For Each b As GalveRio.GoCloudBlob In blobs
            lvi = Me.ListView1.Items.Add(b.Name)
            lvi.Tag = b
            lvi.Checked = True
        Next

        Dim blobsf As List(Of String) = g_Blob.QueryBlobsFolders("gcbackup/sqlite")

        For Each f As String In blobsf

            foldx = g_Blob.QueryBlobs("gcbackup/sqlite/" & f)

            For Each fx As GalveRio.GoCloudBlob In foldx
                ' The "folder/name" text is what Button2_Click later splits on "/" to rebuild the
                ' local path.
                lvitem = Me.ListView1.Items.Add(f & "/" & fx.Name)
                lvitem.Tag = fx
                lvitem.Checked = True
            Next

        Next

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click

        Me.Cursor = Cursors.WaitCursor
        Me.Button2.Enabled = False

        Dim sSQLite As String
        ' Each level of the path is created in turn before the next one is appended.
        sSQLite = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO"
        CreateFolder(sSQLite)
        sSQLite &= "\Backup"
        CreateFolder(sSQLite)
        sSQLite &= "\SQLite"
        CreateFolder(sSQLite)

        Try
            My.Computer.FileSystem.DeleteDirectory(sSQLite, FileIO.DeleteDirectoryOption.DeleteAllContents)
        Catch ex As Exception

        End Try

        CreateFolder(sSQLite)

        Try
        For Each s As ListViewItem In Me.ListView1.CheckedItems

            Dim sFold As String
            ' "db/a.sqlite" gives folder "db" and file "a.sqlite", while a plain name is written
            ' to the SQLite folder root.
            Dim sArr() As String = s.Text.Split("/"c)

            sFold = sArr(0)

            If sArr.Length = 1 Then
                Dim cc As GalveRio.GoCloudBlob
                ' The Tag holds the blob object stored when the list was filled.
                cc = s.Tag

                cc.Blob.DownloadToFile(sSQLite & "\" & sArr(0))

            Else

                CreateFolder(sSQLite & "\" & sFold)
                Dim cc As GalveRio.GoCloudBlob
                cc = s.Tag

                cc.Blob.DownloadToFile(sSQLite & "\" & sArr(0) & "\" & sArr(1))

            End If


        Next

        Finally
        Me.Cursor = Cursors.Default
        Me.Button2.Enabled = True
        End Try


    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Me.Cursor = Cursors.WaitCursor
        Me.Button3.Enabled = False

        Try
        For Each s As ListViewItem In Me.ListView1.CheckedItems
            Dim cc As GalveRio.GoCloudBlob
            cc = s.Tag

            ' DeleteIfExists lets an item whose blob is already gone pass without error.
            cc.Blob.DeleteIfExists()

        Next

        Finally
        Me.Cursor = Cursors.Default
        Me.Button3.Enabled = True
        End Try

        ' The list is rebuilt from the folders under the prefix, with every item checked again.
        Me.ListView1.Items.Clear()
        Dim foldx As List(Of GalveRio.GoCloudBlob)

        Dim blobsf As List(Of String) = g_Blob.QueryBlobsFolders("gcbackup/sqlite")
        Dim lvitem As ListViewItem


        For Each f As String In blobsf

            foldx = g_Blob.QueryBlobs("gcbackup/sqlite/" & f)

            For Each fx As GalveRio.GoCloudBlob In foldx
                lvitem = Me.ListView1.Items.Add(f & "/" & fx.Name)
                lvitem.Tag = fx
                lvitem.Checked = True
            Next

        Next

    End Sub
End Class
