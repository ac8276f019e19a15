' Publishes a 3D viewer project either to a local web server folder or to cloud blob storage, and
' gathers point-cloud statistics and files back from either target. Button2_Click picks the target
' from chkUseLocalWebServer. Each publish path first writes the HTML page, the optional JSON and
' the annotation, settings and data XML on the UI thread, then hands the point-cloud file tree to
' m_worker3dpulish, whose argument "localwebserver" or "" selects the copy branch or the upload
' branch. m_workertools runs point counts and colorizing off the UI thread, and its completion
' handler refreshes the project list and shows the totals left in m_TotalPC and m_TotalPTs. Source
' uploads pass their file list from the click handler to m_workeruploads through m_UploadFiles.
Imports System.ComponentModel
Imports System.IO
Imports JaldeLix.GalveRio


Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the target as txtLocalWebPath\argFolder\argFileName and swallows any exception, so a
    ''' missing file or path does not stop the publish steps that follow.
    ''' </summary>
    Private Sub DeleteFilefromLocal3dContainer(ByVal argFolder As String, ByVal argFileName As String)
        Try
            Dim tmpFile As String = Me.txtLocalWebPath.Text & "\" & argFolder & "\" & argFileName
            DeleteFile2(tmpFile)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each checked box adds an independent step, run in the order page, data, point clouds; only
    ''' the point-cloud step runs in the background, so the earlier steps finish before this method
    ''' returns.
    ''' </summary>
    Private Sub PublishtoWebServer()
        If Me.chkMakeHTML.Checked Then
            Call MakeHTML()
        End If
        If Me.chkPublishHTML.Checked Then
            Dim pFile As String = Me.m_3dFolder & "\" & Me.m_FolderName & ".html"
            ' The page is read where MakeHTML wrote it; UploadFiletoLocal3dContainer lowercases the
            ' published name whatever the case of m_FolderName.
            Me.CreateLocal3dContainer()
            Me.UploadFiletoLocal3dContainer("3dviewer", pFile)
            ' The old JSON is removed first and sent again only if a local copy exists, so a page
            ' that no longer has a JSON file leaves none behind on the server.
            Me.DeleteFilefromLocal3dContainer("3dviewer", Me.m_FolderName & ".json")
            If File.Exists(Me.m_3dFolder & "\" & Me.m_FolderName & ".json") Then
                Me.UploadFiletoLocal3dContainer("3dviewer", Me.m_3dFolder & "\" & Me.m_FolderName & ".json")
            End If

            ' Annotations and settings go to a per-project subfolder, 3dviewer\xml\<m_FolderName>,
            ' the same place the data XML is published below.
            Me.UploadFiletoLocal3dContainer("3dviewer\xml\" & Me.m_FolderName, Me.m_XMLFolder & "\3d_annotations.xml")
            Me.UploadFiletoLocal3dContainer("3dviewer\xml\" & Me.m_FolderName, Me.m_XMLFolder & "\3d_settings.xml")
        End If


        If Me.chkPublishData.Checked Then
            Dim pData As New DataSet
            ' Create3d_DataXML is called only when the file is missing; the lines below rely on
            ' table 0 having a first row to overwrite.
            If Not File.Exists(Me.m_XMLFolder & "\3d_data.xml") Then
                Call Create3d_DataXML(Me.m_XMLFolder, Me.txtName.Text)
            End If
            pData.ReadXml(Me.m_XMLFolder & "\3d_data.xml", XmlReadMode.ReadSchema)
            ' Only the first row is updated: the text fields come from the form, while count,
            ' created and createdby are carried over from m_SelRow, which must hold the selected
            ' project.
            pData.Tables(0).Rows(0)("folder") = Me.m_FolderName
            pData.Tables(0).Rows(0)("group") = Me.cboGroup.Text
            pData.Tables(0).Rows(0)("name") = Me.txtName.Text
            pData.Tables(0).Rows(0)("reference") = Me.cboReference.Text
            pData.Tables(0).Rows(0)("source") = Me.cboSource.Text
            pData.Tables(0).Rows(0)("count") = Me.m_SelRow("count")
            pData.Tables(0).Rows(0)("user1") = Me.txtUser1.Text
            pData.Tables(0).Rows(0)("description") = Me.txtDescription.Text
            pData.Tables(0).Rows(0)("created") = Me.m_SelRow("created")
            pData.Tables(0).Rows(0)("createdby") = Me.m_SelRow("createdby")

            ' Writing with the schema lets the next ReadXml with ReadSchema restore the same
            ' columns and types.
            pData.WriteXml(Me.m_XMLFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)

            Me.UploadFiletoLocal3dContainer("3dviewer\xml\" & Me.m_FolderName, Me.m_XMLFolder & "\3d_data.xml")
        End If

        If Me.chkPublishPointCloud.Checked Then
            Me.statusRunning.Text = "Running..."
            Me.statusRunning.ForeColor = Color.Red

            g_Form.Cursor = Cursors.WaitCursor

            ' Button2 stays disabled until RunWorkerCompleted enables it again, because calling
            ' RunWorkerAsync on a BackgroundWorker that is still busy throws
            ' InvalidOperationException.
            Me.Button2.Enabled = False

            ' The argument picks the branch in m_worker3dpulish_DoWork: "localwebserver" copies
            ' files to the local container, and any other value uploads them to blob storage.
            Me.m_worker3dpulish.RunWorkerAsync("localwebserver")
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as PublishtoWebServer but goes through g_Blob, with blob folders
    ''' joined by forward slashes and the HTML page uploaded with a text/html content type.
    ''' </summary>
    Private Sub PublishtoCloud()
        If Me.chkMakeHTML.Checked Then
            Call MakeHTML()
        End If
        If Me.chkPublishHTML.Checked Then
            Dim pFile As String = Me.m_3dFolder & "\" & Me.m_FolderName & ".html"
            ' The whole local path is lowercased, not only the file name, before it is passed to
            ' UploadTo3d.
            pFile = pFile.ToLower
            g_Blob.Create3dContainer()
            g_Blob.UploadTo3d("3dviewer", pFile, "", "text/html")
            g_Blob.DeleteBlob3d("3dviewer", Me.m_FolderName & ".json")

            If File.Exists(Me.m_3dFolder & "\" & Me.m_FolderName & ".json") Then
                g_Blob.UploadTo3d("3dviewer", Me.m_3dFolder & "\" & Me.m_FolderName & ".json", "", "")
            End If

            g_Blob.UploadTo3d("3dviewer/xml/" & Me.m_FolderName, Me.m_XMLFolder & "\3d_annotations.xml", "", "")
            g_Blob.UploadTo3d("3dviewer/xml/" & Me.m_FolderName, Me.m_XMLFolder & "\3d_settings.xml", "", "")
        End If

        If Me.chkPublishData.Checked Then
            Dim pData As New DataSet
            If Not File.Exists(Me.m_XMLFolder & "\3d_data.xml") Then
                Call Create3d_DataXML(Me.m_XMLFolder, Me.txtName.Text)
            End If
            pData.ReadXml(Me.m_XMLFolder & "\3d_data.xml", XmlReadMode.ReadSchema)
            pData.Tables(0).Rows(0)("folder") = Me.m_FolderName
            pData.Tables(0).Rows(0)("group") = Me.cboGroup.Text
            pData.Tables(0).Rows(0)("name") = Me.txtName.Text
            pData.Tables(0).Rows(0)("reference") = Me.cboReference.Text
            pData.Tables(0).Rows(0)("source") = Me.cboSource.Text
            pData.Tables(0).Rows(0)("count") = Me.m_SelRow("count")
            pData.Tables(0).Rows(0)("user1") = Me.txtUser1.Text
            pData.Tables(0).Rows(0)("description") = Me.txtDescription.Text
            pData.Tables(0).Rows(0)("created") = Me.m_SelRow("created")
            pData.Tables(0).Rows(0)("createdby") = Me.m_SelRow("createdby")

            pData.WriteXml(Me.m_XMLFolder & "\3d_data.xml", XmlWriteMode.WriteSchema)
            g_Blob.UploadTo3d("3dviewer/xml/" & Me.m_FolderName, Me.m_XMLFolder & "\3d_data.xml", "", "")

        End If

        If Me.chkPublishPointCloud.Checked Then
            Me.statusRunning.Text = "Running..."
            Me.statusRunning.ForeColor = Color.Red

            g_Form.Cursor = Cursors.WaitCursor

            Me.Button2.Enabled = False

            ' An empty argument sends m_worker3dpulish_DoWork down its blob-upload branch.
            Me.m_worker3dpulish.RunWorkerAsync("")
        End If

    End Sub

    ''' <summary>
    ''' The target is chosen once per click; both publish paths read the same checkboxes.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If Me.chkUseLocalWebServer.Checked Then
            Me.PublishtoWebServer()
        Else
            Me.PublishtoCloud()
        End If

    End Sub

    ''' <summary>
    ''' Walks every file found under m_ConvertedPath\m_FolderName and copies it into the local
    ''' container under the same relative folder. The flag tests skip files under \shapes and \lib,
    ''' while \pointclouds files pass because pClouds is True; .css, .svg and .html files are left
    ''' out as well. Contains is case-sensitive on the original path and also matches longer names,
    ''' so "\Lib" is not filtered while "\library" is.
    ''' </summary>
    Private Sub PotreetoLocalWebServer()
        Me.CreateLocal3dContainer()

        Dim pPath As String = Me.m_ConvertedPath & "\" & Me.m_FolderName
        Dim pRoot As clsSearchDirs
        pRoot = New clsSearchDirs
        Call pRoot.SearchDirs(pPath)
        Dim pok As Boolean = True
        Dim pName As String
        Dim pFileFolder As String
        Dim poptions As Boolean = False
        Dim pClouds As Boolean = True
        Dim pshapes As Boolean = False
        Dim pTargetFolder As String


        For Each pFile In pRoot.DirList
            pok = True
            If pFile.Contains("\shapes") And pshapes = False Then
                'shapes
                pok = False
            End If

            If pFile.Contains("\pointclouds") And pClouds = False Then
                pok = False
            End If

            If pFile.Contains("\lib") And poptions = False Then
                pok = False
            End If

            If pok Then
                Call GetFileName(pFile.ToLower, pName, pFileFolder)
                ' pFileFolder comes from the lowercased path, so pPath is lowercased too, because
                ' String.Replace is case-sensitive and the root would not be stripped otherwise.
                ' For example, root "C:\Conv\Site1" and folder "c:\conv\site1\pointclouds\site1"
                ' give "\pointclouds\site1", which the trim turns into "pointclouds\site1".
                pTargetFolder = pFileFolder.Replace(pPath.ToLower, "")
                ' Trimming removes the leading separator left after the root is stripped; a file
                ' sitting directly in the root gives an empty target folder.
                pTargetFolder = pTargetFolder.Trim("\"c)
                If pFile.EndsWith(".css") Then

                Else
                    If pFile.EndsWith(".svg") Then Continue For
                    If pFile.EndsWith(".html") Then Continue For
                    Me.UploadFiletoLocal3dContainer(pTargetFolder, pFile)
                End If


            End If

        Next
        pRoot = Nothing
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The cloud branch repeats the walk and filters of
    ''' PotreetoLocalWebServer and turns each relative folder into a blob prefix. A failed upload
    ''' throws IOException, which ends the loop and reaches RunWorkerCompleted as e.Error.
    ''' </summary>
    Private Sub m_worker3dpulish_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_worker3dpulish.DoWork
        If e.Argument = "localwebserver" Then
            Me.PotreetoLocalWebServer()
        Else

            g_Blob.Create3dContainer()
            Dim pPath As String = Me.m_ConvertedPath & "\" & Me.m_FolderName
            Dim pRoot As clsSearchDirs
            pRoot = New clsSearchDirs
            Call pRoot.SearchDirs(pPath)
            Dim pok As Boolean = True
            Dim pName As String
            Dim pFileFolder As String
            Dim poptions As Boolean = False
            Dim pClouds As Boolean = True
            Dim pshapes As Boolean = False
            Dim pTargetFolder As String


            For Each pFile In pRoot.DirList
                pok = True
                If pFile.Contains("\shapes") And pshapes = False Then
                    'shapes
                    pok = False
                End If

                If pFile.Contains("\pointclouds") And pClouds = False Then
                    pok = False
                End If

                If pFile.Contains("\lib") And poptions = False Then
                    pok = False
                End If

                If pok Then
                    Call GetFileName(pFile.ToLower, pName, pFileFolder)
                    pTargetFolder = pFileFolder.Replace(pPath.ToLower, "")
                    pTargetFolder = pTargetFolder.Trim("\"c)
                    ' Backslashes become slashes for blob names; for example, folder
                    ' "c:\conv\site1\pointclouds\site1\data\r" under root "C:\Conv\Site1" gives
                    ' "pointclouds/site1/data/r".
                    pTargetFolder = pTargetFolder.Replace("\", "/")
                    If pFile.EndsWith(".css") Then

                    Else
                        If pFile.EndsWith(".svg") Then Continue For
                        If pFile.EndsWith(".html") Then Continue For
                        If Not g_Blob.UploadTo3d(pTargetFolder, pFile, "", "") Then Throw New IOException("Upload failed: " & pFile)
                    End If


                End If

            Next
            pRoot = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Runs back on the UI thread and restores the cursor, status and Button2 whether or not the
    ''' work succeeded, then shows any exception thrown in DoWork, such as the upload IOException.
    ''' </summary>
    Private Sub m_worker3dpulish_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_worker3dpulish.RunWorkerCompleted
        g_Form.Cursor = Cursors.Default
        Me.statusRunning.Text = "Paused"
        Me.statusRunning.ForeColor = Color.Black

        Me.Button2.Enabled = True

        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
        End If

    End Sub

    Private Sub butSaveXML_Click(sender As System.Object, e As System.EventArgs) Handles butSaveXML.Click
        Me.SaveHTMLSettings()
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click

    End Sub

    ''' <summary>
    ''' Deletes the blobs returned by three queries: the project's pointclouds folder, its data/r
    ''' folder, and each subfolder that QueryBlobsFolders3d lists under data/r. No deeper level is
    ''' queried here.
    ''' </summary>
    Private Sub butDeleteFromCloud_Click(sender As System.Object, e As System.EventArgs) Handles butDeleteFromCloud.Click
        'delete blobs from folder

        g_Blob.Create3dContainer()

        Dim pCloudBlobs As List(Of GoCloudBlob)
        pCloudBlobs = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & m_FolderName)

        For Each pBlob In pCloudBlobs
            pBlob.Blob.Delete()
        Next

        pCloudBlobs = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & m_FolderName & "/data/r")
        For Each pBlob In pCloudBlobs
            pBlob.Blob.Delete()
        Next

        Dim pSubFolders As List(Of String)
        pSubFolders = g_Blob.QueryBlobsFolders3d("3dviewer/pointclouds/" & m_FolderName & "/data/r")

        For Each pFolder In pSubFolders
            pCloudBlobs = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & m_FolderName & "/data/r/" & pFolder)
            For Each pBlob In pCloudBlobs
                pBlob.Blob.Delete()
            Next
        Next


        ' Pauses execution only when a debugger is attached; otherwise the line has no effect.
        If Debugger.IsAttached Then Debugger.Break()
    End Sub


    ''' <summary>
    ''' The list is rebuilt from proj4_defaults.txt on every drop-down, so edits to the file show up
    ''' the next time it opens. Blank or whitespace-only lines are skipped, and a missing file
    ''' leaves the list empty.
    ''' </summary>
    Private Sub cboProj4_DropDown(sender As Object, e As System.EventArgs) Handles cboProj4.DropDown
        Dim pFile As String = g_RootData & "\common\preferences\proj4_defaults.txt"
        Me.cboProj4.Items.Clear()
        If File.Exists(pFile) Then
            Dim pinput() As String
            pinput = File.ReadAllLines(pFile)
            For Each pItem In pinput
                If pItem.Trim <> "" Then
                    Me.cboProj4.Items.Add(pItem)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Local-server counterpart of CountCloudPoints. Each cloud.js directly inside a
    ''' 3dviewer\pointclouds subfolder counts as one point cloud, and its point total is added to
    ''' the sum. Each cloud.js is copied into the _temp\pointclouds mirror under its project name,
    ''' along with that project's XML files and the top-level HTML pages. The counts are stored in
    ''' m_TotalPC and m_TotalPTs for m_workertools_RunWorkerCompleted to show.
    ''' </summary>
    Private Sub CountCloudPointsLocalWeb()
        Me.CreateLocal3dContainer()


        Dim pfolders() As String = Directory.GetDirectories(Me.m_LocalWebServerPath & "\3dviewer\pointclouds")
        Dim pViewerFolders() As String
        Dim pXmlFolders() As String = Directory.GetDirectories(Me.m_LocalWebServerPath & "\3dviewer\xml")
        pViewerFolders = Directory.GetDirectories(Me.m_LocalWebServerPath & "\3dviewer")
        Dim pViewerFiles() As String

        Dim pout As String = CheckforSlash(g_RootData) & "_temp"
        CreateFolder(pout)

        pout = pout & "\pointclouds"
        CreateFolder(pout)
        ClearPointCloudFolder(pout)

        Dim pcount As Integer
        Dim ptotalpoints As Long
        Dim pFolder, pfolderfinal, pfolder1 As String
        For Each pFolder In pfolders
            Call GetFileName(pFolder, pfolderfinal, pfolder1)
            pFolder = pfolderfinal
            Dim pFiles() As String
            Try
                Dim pblob As String = ""
                pblob = Me.m_LocalWebServerPath & "\3dviewer\pointclouds\" & pFolder
                If Directory.Exists(pblob) Then pFiles = Directory.GetFiles(pblob)
            Catch ex As Exception

            End Try
            Try
                For Each pFile In pFiles
                    If pFile.EndsWith("cloud.js") Then
                        pcount += 1
                        ' A project seen on the server that has no folder under m_LocalPath is
                        ' passed to AddLocalFolder.
                        If Not Directory.Exists(Me.m_LocalPath & "\" & pFolder) Then
                            Call AddLocalFolder(pFolder)
                        End If
                        Dim pText As String = IO.File.ReadAllText(pFile)
                        CreateFolder(pout & "\" & pFolder)
                        Try
                            ' File.Copy does not overwrite here, so an existing copy throws and
                            ' the empty Catch lets the count go on.
                            File.Copy(pFile, pout & "\" & pFolder & "\cloud.js")
                        Catch ex As Exception

                        End Try

                        ' Each comma-separated item that contains "points" adds the number after
                        ' its first colon. For the item "points": 1234567, the part " 1234567"
                        ' adds 1234567. CLng throws on non-numeric text, and the error is passed on.
                        For Each pItem In pText.Split(","c)
                            If pItem.Contains("points") Then
                                Dim ptemp() As String = pItem.Split(":"c)
                                ptotalpoints += CLng(ptemp(1))
                            End If
                        Next
                    End If
                Next
            Catch ex As Exception
                Throw
            End Try

        Next
        ' The totals are stored only after every folder has been read, so an exception in the loop
        ' leaves the previous values in place.
        m_TotalPC = pcount
        m_TotalPTs = ptotalpoints

        For Each pFolder In pXmlFolders
            pFolder = Path.GetFileName(pFolder)
            Try
                ' A copy can succeed only where the pointclouds loop created pout\<folder>; every
                ' failure, including an existing target, is ignored.
                File.Copy(Me.m_LocalWebServerPath & "\3dviewer\xml\" & pFolder & "\3d_annotations.xml", pout & "\" & pFolder & "\3d_annotations.xml")
            Catch ex As Exception
            End Try
            Try
                File.Copy(Me.m_LocalWebServerPath & "\3dviewer\xml\" & pFolder & "\3d_settings.xml", pout & "\" & pFolder & "\3d_settings.xml")
            Catch ex As Exception
            End Try
            Try
                File.Copy(Me.m_LocalWebServerPath & "\3dviewer\xml\" & pFolder & "\3d_data.xml", pout & "\" & pFolder & "\3d_data.xml")
            Catch ex As Exception
            End Try
        Next

        pViewerFiles = Directory.GetFiles(Me.m_LocalWebServerPath & "\3dviewer")
        For Each pHtml In pViewerFiles
            If pHtml.EndsWith(".html") Then
                ' The last backslash-separated part is the file name; for example,
                ' "D:\web\3dviewer\site1.html" is copied to pout\site1.html.
                Dim pitems() As String = pHtml.Split("\"c)
                Try
                    File.Copy(pHtml, pout & "\" & pitems(pitems.Length - 1))
                Catch ex As Exception

                End Try
            End If
        Next

        Return
    End Sub

    ''' <summary>
    ''' Blob-storage counterpart of CountCloudPointsLocalWeb, with the same counting and parsing.
    ''' Each cloud.js is read twice, once as text for the point count and once into the temp folder.
    ''' Download3DTo then fetches the XML files and the HTML pages found at the 3dviewer level.
    ''' </summary>
    Private Sub CountCloudPoints()
        g_Blob.Create3dContainer()

        Dim pfolders As List(Of String) = g_Blob.QueryBlobsFolders3d("3dviewer/pointclouds")
        Dim pViewerFolders As List(Of String)
        Dim pXmlFolders As List(Of String) = g_Blob.QueryBlobsFolders3d("3dviewer/xml")
        pViewerFolders = g_Blob.QueryBlobsFolders3d("3dviewer")
        Dim pBlobs As List(Of GoCloudBlob)
        Dim pout As String = CheckforSlash(g_RootData) & "_temp"
        CreateFolder(pout)

        pout = pout & "\pointclouds"
        CreateFolder(pout)
        ClearPointCloudFolder(pout)

        Dim pcount As Integer
        Dim ptotalpoints As Long
        Dim pFolder As String
        For Each pFolder In pfolders
            pBlobs = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & pFolder)
            For Each pblob In pBlobs
                ' Any blob name under the folder prefix that ends in cloud.js counts as one cloud.
                If pblob.Blob.Name.EndsWith("cloud.js") Then
                    pcount += 1
                    If Not Directory.Exists(Me.m_LocalPath & "\" & pFolder) Then
                        Call AddLocalFolder(pFolder)
                    End If
                    Dim pText As String = pblob.Blob.DownloadText
                    CreateFolder(pout & "\" & pFolder)
                    pblob.Blob.DownloadToFile(pout & "\" & pFolder & "\cloud.js")
                    For Each pItem In pText.Split(","c)
                        If pItem.Contains("points") Then
                            Dim ptemp() As String = pItem.Split(":"c)
                            ptotalpoints += CLng(ptemp(1))
                        End If
                    Next
                End If
            Next
        Next
        m_TotalPC = pcount
        m_TotalPTs = ptotalpoints

        For Each pFolder In pXmlFolders
            g_Blob.Download3DTo("3dviewer/xml/" & pFolder, "3d_annotations.xml", pout & "\" & pFolder, "")
            g_Blob.Download3DTo("3dviewer/xml/" & pFolder, "3d_settings.xml", pout & "\" & pFolder, "")
            g_Blob.Download3DTo("3dviewer/xml/" & pFolder, "3d_data.xml", pout & "\" & pFolder, "")
        Next

        pBlobs = g_Blob.QueryBlobs3d("3dviewer")

        For Each pblob In pBlobs
            If pblob.Blob.Name.EndsWith(".html") Then
                ' Blob names use forward slashes, so the last segment is the bare file name passed
                ' to Download3DTo.
                Dim pName() As String = pblob.Blob.Name.Split("/"c)
                g_Blob.Download3DTo("3dviewer", pName(pName.Length - 1), pout, "")
            End If

        Next


    End Sub

    ''' <summary>
    ''' Runs lascolor.exe once for each .laz file in inFolder and waits for each run to finish
    ''' before starting the next, which lets the same Process object be reused with new Arguments.
    ''' The paths are quoted so that folders with spaces reach the tool as single arguments.
    ''' </summary>
    Private Sub ColorizeClouds(ByVal inFolder As String)
        Dim pProcess As New Diagnostics.Process
        pProcess.StartInfo.FileName = "c:\lastools\bin\lascolor.exe"

        Dim pFiles() As String = Directory.GetFiles(inFolder, "*.laz")
        Dim pfile, pName, plaz, pPath, ptif As String
        For Each pfile In pFiles
            Call GetFileName(pfile, pName, pPath)
            plaz = pfile
            ' pName is lowercased before Replace, so an upper-case ".LAZ" extension is also
            ' swapped for ".tif". The image must sit in inFolder.
            ptif = inFolder & "\" & pName.ToLower.Replace(".laz", ".tif")

            pProcess.StartInfo.Arguments = "-i """ & pfile & """ -image """ & ptif & """ -odix _rgb -olaz"
            pProcess.Start()
            pProcess.WaitForExit()
        Next
    End Sub

    ''' <summary>
    ''' The command is matched case-insensitively. Only the two count commands set e.Result;
    ''' "colorize" leaves it Nothing, so the completion handler skips the list refresh, and an
    ''' unknown command does nothing.
    ''' </summary>
    Private Sub m_workertools_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_workertools.DoWork

        Dim cmd As String = CStr(e.Argument)

        Select Case cmd.ToLower
            Case "countpoints"
                Call CountCloudPoints()
                e.Result = cmd.ToLower
            Case "countpointslocal"
                Call CountCloudPointsLocalWeb()
                e.Result = cmd.ToLower
            Case "colorize"
                Call ColorizeClouds("c:\potree_data\ukcampus\work")
        End Select

    End Sub


    ''' <summary>
    ''' On error pckmd stays Nothing, so only the refresh button is enabled again and the project
    ''' list is not rebuilt; the status line and the point total are updated in every case.
    ''' </summary>
    Private Sub m_workertools_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workertools.RunWorkerCompleted

        g_Form.Cursor = Cursors.Default
        Dim pckmd As Object = Nothing
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
            Me.butRefreshFolders.Enabled = True
        Else
            pckmd = e.Result
        End If

        If pckmd = "countpoints" OrElse pckmd = "countpointslocal" Then
            Call RefreshLocal()
            ' With no project anywhere yet (a new account) the list is empty, so a first project
            ' folder can still be added.
            If m_Data Is Nothing Then Addto3dData(Nothing)
            Call FillTreeGroup()

            Me.butRefreshFolders.Enabled = True
            ' The grid is bound to the first table of m_Data, which must not be Nothing by this
            ' point.
            Me.DataGridView2.DataSource = Me.m_Data.Tables(0)
            Me.butAddFolder.Enabled = True
            Me.butViewDoc.Enabled = True
            Me.RadioButton1.Enabled = True
            Me.RadioButton2.Enabled = True

            m_Started = True

        End If

        Me.statusRunning.Text = "Paused"
        Me.statusRunning.ForeColor = Color.Black
        ' Val converts the Long, and the total is shown in millions with two decimals; for
        ' example, 12,345,678 points gives 12.345678 and shows "Total Points: 12.35 M".
        Me.StatusPoints.Text = "Total Points: " & Format((Val(m_TotalPTs) / 1000000), "0.00 M")

    End Sub

    ''' <summary>
    ''' The chosen paths reach m_workeruploads through m_UploadFiles, and the button stays disabled
    ''' until the worker completes, so the list cannot be replaced in the middle of an upload.
    ''' </summary>
    Private Sub butCloudUpload_Click(sender As System.Object, e As System.EventArgs) Handles butCloudUpload.Click
        Dim fd As DialogResult = OpenFileDialog1.ShowDialog(g_Form)
        If fd = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        'write list of files for uploading

        Dim pFiles As String() = OpenFileDialog1.FileNames

        m_UploadFiles = pFiles

        Me.m_workeruploads.RunWorkerAsync()
        Me.butCloudUpload.Enabled = False

    End Sub

    Private Sub butDownloadRefresh_Click(sender As System.Object, e As System.EventArgs) Handles butDownloadRefresh.Click
        Me.ListBox2.Items.Clear()
        g_Blob.Create3dContainer()

        Dim pBlobs As List(Of GoCloudBlob) = g_Blob.QueryBlobs3d("3dviewer/pointclouds/" & Me.m_FolderName & "/source")
        For Each pBlob In pBlobs
            Dim pName As String = pBlob.Blob.Name
            Dim pstr() As String = pName.Split("/"c)
            Me.ListBox2.Items.Add(pstr(pstr.Length - 1) & "; " & pBlob.Blob.Properties.Length)
        Next
    End Sub


    ''' <summary>
    ''' Uploads each chosen file to 3dviewer/pointclouds/&lt;m_FolderName&gt;/source. m_FolderName
    ''' is read on every pass, so it must not change while the worker runs.
    ''' </summary>
    Private Sub m_workeruploads_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_workeruploads.DoWork


        For Each pFile In m_UploadFiles

            Dim pFolder, pName As String
            Call GetFileName(pFile, pFolder, pName)
            g_Blob.Create3dContainer()
            g_Blob.UploadTo3d("3dviewer/pointclouds/" & Me.m_FolderName & "/source", pFile, "", "")

        Next
    End Sub

    ''' <summary>
    ''' Enables the upload button again once the worker finishes, whatever the outcome.
    ''' </summary>
    Private Sub m_workeruploads_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_workeruploads.RunWorkerCompleted
        Me.butCloudUpload.Enabled = True
    End Sub

End Class
