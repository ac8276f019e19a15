' Handles the 3D point cloud side of the tools form: it lists LAS, LAZ and PLY sources, shows
' their header through lasinfo.exe, runs potreeconverter.exe on a background worker, and builds a
' viewer HTML page from a text template. Button1_Click copies the form's choices into m_ fields.
' The worker reads only those fields, writes the source list into 3d_settings.xml and returns the
' converter's exit code, and the completion handler restores the form. Each project is a folder
' with 3dviewer, 3dviewer\xml and 3dviewer\pointclouds below it. RefreshLocal walks those folders
' and passes each project's 3d_data.xml to Addto3dData.
Imports System.ComponentModel
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports ExifLib
Imports System.Drawing.Imaging
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports System.Security.Cryptography
Imports System.Xml
Imports Newtonsoft.Json
Imports Xipton.Razor
Imports JaldeLix.modZalraDor
Imports ZalraDor


Partial Public Class frm3dTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rescans every project folder under txtLocalPath. Only folders that have a 3dviewer subfolder
    ''' are handled. For each of them it pulls fresh XML and a point count from the temp conversion
    ''' area when one exists, makes sure 3d_data.xml can be read, and hands that DataSet to
    ''' Addto3dData.
    ''' </summary>
    Private Sub RefreshLocal()
        Dim lLocalFolder, lFileName, lName As String

        ' Conversion output is staged here in one subfolder per project, with the same name as the
        ' project folder.
        Dim sTempDir As String = CheckforSlash(g_RootData) & "_temp\pointclouds"

        lLocalFolder = txtLocalPath.Text
        Dim lProjectDirs() As String = Directory.GetDirectories(lLocalFolder)
        Dim lPoint As String = ""

        ' Both views are emptied before the loop, so a rescan starts from nothing.
        ListView1.Items.Clear()
        treeGroup.Nodes.Clear()
        For Each lProjectDir As String In lProjectDirs

            lPoint = ""
            ' The second argument is filled by GetFileName and is used below as the project's name
            ' in every sub-path.
            GetFileName(lProjectDir, lFileName, lName)
            Dim lPointFile As Boolean = False
            If Directory.Exists(lProjectDir & "\3dviewer") = True Then
                If Directory.Exists(sTempDir & "\" & lFileName) = True Then
                    Try
                        ' The three XML files are copied over the project's copies with overwrite
                        ' on. If any copy fails, for example because the temp folder lacks that
                        ' file, the remaining copies in the block are skipped silently.
                        IO.File.Copy(sTempDir & "\" & lFileName & "\3d_annotations.xml", lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_annotations.xml", True)
                        IO.File.Copy(sTempDir & "\" & lFileName & "\3d_settings.xml", lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_settings.xml", True)
                        IO.File.Copy(sTempDir & "\" & lFileName & "\3d_data.xml", lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_data.xml", True)
                    Catch ex As Exception
                    End Try

                    If File.Exists(sTempDir & "\" & lFileName & "\cloud.js") Then
                        Dim json As String = IO.File.ReadAllText(sTempDir & "\" & lFileName & "\cloud.js")

                        ' Reads cloud.js as plain text and does not parse it as JSON. It splits on
                        ' commas and takes whatever follows the first colon in any piece that
                        ' contains "points". If several pieces match, the last one wins.
                        Dim pc() As String = json.Split(",")
                        For Each j As String In pc
                            If j.Contains("points") Then
                                Dim jpoints() As String = j.Split(":")
                                lPoint = jpoints(1)
                                If lPoint <> "" Then
                                    ' Converts to millions with two decimals. For example,
                                    ' "points": 12345678 gives " 12345678", Val ignores the
                                    ' leading space, 12345678 / 1000000 = 12.345678, and the
                                    ' result is "12.35 M". The M is copied literally.
                                    lPoint = Format(Val(lPoint) / 1000000, "0.00 M")
                                End If
                            End If
                        Next
                    End If


                    ' A missing 3d_data.xml is first created by Create3d_DataXML. Only the first
                    ' row of the first table receives the count.
                    If Not File.Exists(lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_data.xml") Then
                        Create3d_DataXML(lProjectDir & "\3dviewer\xml\" & lFileName, lFileName)
                        Dim lDS As New DataSet
                        lDS.ReadXml(lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_data.xml", XmlReadMode.ReadSchema)
                        lDS.Tables(0).Rows(0).Item("count") = lPoint.ToString
                        Addto3dData(lDS)
                    Else
                        Dim lDS As New DataSet
                        ' A file that exists but cannot be read with its schema is recreated and
                        ' read again, so a damaged file is replaced by a fresh one.
                        Try
                            lDS.ReadXml(lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_data.xml", XmlReadMode.ReadSchema)
                        Catch ex As Exception
                            Create3d_DataXML(lProjectDir & "\3dviewer\xml\" & lFileName, lFileName)
                            lDS.ReadXml(lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_data.xml", XmlReadMode.ReadSchema)
                        End Try

                        lDS.Tables(0).Rows(0).Item("count") = lPoint.ToString

                        Addto3dData(lDS)
                    End If

                Else
                    ' No temp output exists for this project, so the count is written empty.
                    If Not File.Exists(lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_data.xml") Then
                        Create3d_DataXML(lProjectDir & "\3dviewer\xml\" & lFileName, lFileName)
                        Dim lDS As New DataSet
                        lDS.ReadXml(lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_data.xml", XmlReadMode.ReadSchema)
                        lDS.Tables(0).Rows(0).Item("count") = ""
                        Addto3dData(lDS)
                    Else
                        Dim lDS As New DataSet
                        Try
                            lDS.ReadXml(lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_data.xml", XmlReadMode.ReadSchema)
                        Catch ex As Exception
                            Create3d_DataXML(lProjectDir & "\3dviewer\xml\" & lFileName, lFileName)
                            lDS.ReadXml(lProjectDir & "\3dviewer\xml\" & lFileName & "\3d_data.xml", XmlReadMode.ReadSchema)
                        End Try

                        ' lPoint is still empty here, because it is filled only from the temp
                        ' folder's cloud.js. The count is therefore cleared in this branch too.
                        lDS.Tables(0).Rows(0).Item("count") = lPoint.ToString
                        Addto3dData(lDS)
                    End If

                End If


                ' Any .html file in 3dviewer marks a project whose viewer page has already been
                ' made.
                Dim lHtm() As String = Directory.GetFiles(lProjectDir & "\3dviewer", "*.html")
                If lHtm.Length > 0 Then
                    'Something has already been completed
                Else
                    'Show setup for this
                End If


                ' A project counts as converted only when pointclouds\<name>\cloud.js exists and
                ' its data\r folder exists as well.
                If Directory.Exists(lProjectDir & "\3dviewer\pointclouds") = True Then
                    Dim lFolders() As String = Directory.GetDirectories(lProjectDir & "\3dviewer\pointclouds")
                    If lFolders.Length > 0 Then
                        If File.Exists(lProjectDir & "\3dviewer\pointclouds\" & lFileName & "\cloud.js") = True Then
                            If Directory.Exists(lProjectDir & "\3dviewer\pointclouds\" & lFileName & "\data\r") = True Then
                                lPointFile = True
                            End If
                        End If
                    End If

                End If

                If lPointFile = True Then
                    'Something has already been completed
                Else
                    'Show Setup for this
                End If


                'Does the folder have a -3d flag?
                If g_Blob.GoUser.GoPlan.Contains("-3d") = True Then

                Else
                    'Not authorized for 3d
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs lasinfo.exe from the potree folder beside the application on one LAS or LAZ file. It
    ''' waits for it to finish and returns the text report it wrote into the shared temp file.
    ''' </summary>
    Private Function ReadLASHeader(argLAS As String) As String
        'lasinfo.exe "lidar.las" -no_check  -o lidar_info.txt
        Dim lReport As String = ""


        Dim lPathFile As String = CheckforSlash(g_RootData) & "_temp\lidar_info.txt"

        Dim lProc As System.Diagnostics.Process = New System.Diagnostics.Process
        ' Both paths are quoted so that spaces in folder names survive. The -o option sends the
        ' report to lPathFile instead of the console.
        Dim lCommand As String = """" & argLAS & """ -no_check  -o """ & lPathFile & """"

        ' The old report is removed first. If lasinfo fails, an empty string is returned instead of
        ' an earlier file's header.
        DeleteFile2(lPathFile)
        ' If the process cannot start, the exception is swallowed. No report file then exists, and
        ' the function returns an empty string.
        Try

            lProc.StartInfo.Arguments = lCommand
            lProc.StartInfo.FileName = Application.StartupPath & "\potree\" & "lasinfo.exe"
            lProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            lProc.Start()
            ' The call blocks until lasinfo exits. Since it is called from a UI event, the form
            ' does not respond meanwhile.
            lProc.WaitForExit()


        Catch ex As Exception
        End Try
        lProc.Dispose()
        lProc = Nothing

        If File.Exists(lPathFile) Then lReport = File.ReadAllText(lPathFile)

        Return lReport
    End Function

    ''' <summary>
    ''' Runs on the background worker. It records the chosen sources in 3d_settings.xml and then
    ''' runs potreeconverter.exe. It uses only the m_ fields, never the form's controls, and those
    ''' fields must be set before RunWorkerAsync. The process exit code becomes e.Result.
    ''' </summary>
    Private Sub m_workerpotree_DoWork(ByVal sender As Object, _
                       ByVal e As System.ComponentModel.DoWorkEventArgs) _
                        Handles m_workerpotree.DoWork




        'potreeconverter.exe "lidar.las" -o japan/temp/map_api --generate-page pageName --overwrite

        Dim ds3D As New DataSet
        ' If the settings file is missing or unreadable, the exception ends the worker. It then
        ' reaches RunWorkerCompleted as e.Error.
        ds3D.ReadXml(m_XMLFolder & "\3d_settings.xml", XmlReadMode.ReadSchema)

        ' Settings files with only the settings table get a second table for the source list, with
        ' three text columns.
        If ds3D.Tables.Count = 1 Then
            ds3D.Tables.Add()
            Dim lInfo As DataTable = ds3D.Tables(1)
            lInfo.Columns.Add("source_name")
            lInfo.Columns.Add("source_path")
            lInfo.Columns.Add("comments")
        End If
        ' The source list is rebuilt from scratch on every run. Sources from an earlier conversion
        ' are not kept.
        ds3D.Tables(1).Rows.Clear()

        Dim lProc As System.Diagnostics.Process = New System.Diagnostics.Process
        Dim lCommand As String = ""

        ' The output goes to <converted path>\<folder>\3dviewer\pointclouds\<folder>, the same
        ' layout that RefreshLocal checks for cloud.js.
        lCommand = """" & m_LASFile & """ -o """ & m_ConvertedPath & "\" & m_FolderName & "\3dviewer\pointclouds\" & m_FolderName & """"
        ' A path ending in .laz, .las or .ply is treated as a single file. Any other path is
        ' treated as a folder, and every file in it is listed with no extension filter.
        If m_LASFile.ToLower.EndsWith(".laz") Or m_LASFile.ToLower.EndsWith(".las") Or m_LASFile.ToLower.EndsWith(".ply") Then

            Dim lFilePath As String
            Dim lFileName As String

            GetFileName(m_LASFile, lFileName, lFilePath)
            Dim drFile As DataRow = ds3D.Tables(1).Rows.Add()
            drFile("source_name") = lFileName
            drFile("source_path") = m_LASFile
        Else
            Dim lSourceFiles() As String = Directory.GetFiles(m_LASFile)
            For Each lSourceFile As String In lSourceFiles
                Dim lFilePath As String
                Dim lFileName As String

                GetFileName(lSourceFile, lFileName, lFilePath)
                Dim drFile As DataRow = ds3D.Tables(1).Rows.Add()
                drFile("source_name") = lFileName
                drFile("source_path") = lSourceFile
            Next
        End If
        ds3D.WriteXml(m_XMLFolder & "\3d_settings.xml", XmlWriteMode.WriteSchema)

        ' With overwrite, the output folder is replaced. Otherwise --incremental asks the
        ' converter to add to the existing output.
        If m_Overwrite = True Then
            lCommand = lCommand & " --overwrite"
        Else
            lCommand = lCommand & " --incremental"
        End If

        lCommand = lCommand & " --output-attributes RGB CLASSIFICATION"
        ' An empty projection leaves the option out entirely. An empty quoted argument is never
        ' passed.
        If m_Proj4 <> "" Then
            lCommand = lCommand & " --projection """ & m_Proj4 & """"

        End If
        lProc.StartInfo.Arguments = lCommand
        lProc.StartInfo.FileName = Application.StartupPath & "\potree\" & "potreeconverter.exe"
        lProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        lProc.Start()
        lProc.WaitForExit()
        ' The exit code is stored before Dispose, because the process object cannot be queried
        ' afterwards.
        e.Result = lProc.ExitCode
        lProc.Dispose()
    End Sub

    ''' <summary>
    ''' Runs back on the UI thread. It restores the cursor, status and button that Button1_Click
    ''' changed, and then reports a failure.
    ''' </summary>
    Private Sub m_workerpotree_RunWorkerCompleted(ByVal sender As Object, _
        ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
        Handles m_workerpotree.RunWorkerCompleted
        Debug.WriteLine("finished")
        Me.Cursor = Cursors.Default
        statusRunning.Text = "Paused"
        statusRunning.ForeColor = Color.Black
        Button1.Enabled = True
        ' e.Error is checked first, because reading e.Result after the worker threw raises an
        ' exception. A zero exit code shows no message.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message)
        ElseIf CInt(e.Result) <> 0 Then
            MsgBox("Conversion failed with exit code " & e.Result.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Refills the source list each time it opens. It lists .las, .laz and .ply files in the LAS
    ''' folder, or, when chkFolder is checked, every subfolder. The combo shows names only, and
    ''' Button1_Click joins them back to txtLocalLASPath.
    ''' </summary>
    Private Sub cboLasFiles_DropDown(sender As Object, e As EventArgs) Handles cboLasFiles.DropDown
        cboLasFiles.Items.Clear()
        ListBox1.Items.Clear()
        Dim lLasFolder As String = txtLocalLASPath.Text
        If chkFolder.Checked = False Then
            Dim lLasEntries() As String = Directory.GetFiles(lLasFolder)
            For Each lFileName As String In lLasEntries
                If lFileName.ToLower.EndsWith(".las") Or lFileName.ToLower.EndsWith(".laz") Or lFileName.ToLower.EndsWith(".ply") Then
                    Dim lFile As String
                    Dim lName As String

                    GetFileName(lFileName, lFile, lName)
                    cboLasFiles.Items.Add(lFile)
                End If
            Next
        Else
            Dim lLasEntries() As String = Directory.GetDirectories(lLasFolder)
            For Each lFileName As String In lLasEntries
                Dim lFile As String
                Dim lName As String

                GetFileName(lFileName, lFile, lName)
                cboLasFiles.Items.Add(lFile)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Handles SelectedIndexChanged despite its name. In file mode it shows selected lasinfo header
    ''' fields. In folder mode it lists the LAS and LAZ files inside the chosen subfolder. ListBox1
    ''' is cleared when the list opens, not here.
    ''' </summary>
    Private Sub cboLasFiles_TextChanged(sender As Object, e As EventArgs) Handles cboLasFiles.SelectedIndexChanged


        g_Form.Cursor = Cursors.WaitCursor
        If chkFolder.Checked = False Then
            ' It runs on every pick. lasinfo runs whenever the text names an existing file.
            Dim lFileName As String = txtLocalLASPath.Text & "\" & cboLasFiles.Text
            If File.Exists(lFileName) = True Then
                Dim lHeader As String = ReadLASHeader(lFileName)
                ' Line feeds are dropped and the text is split on carriage returns, so CRLF and CR
                ' endings both give one entry per line.
                lHeader = lHeader.Replace(vbLf, "")
                Dim headers() As String = lHeader.Split(vbCr)
                For Each lLine As String In headers
                    ' Each line is lowercased, trimmed and split on colons. The first piece is the
                    ' field name. For example, "Number of point records: 1024" becomes "number of
                    ' point records" and " 1024", which is shown as Count with the value 1024.
                    Dim lDisplay() As String = lLine.ToLower.Trim.Split(":")

                    Select Case lDisplay(0)
                        Case "version major.minor"
                            ListBox1.Items.Add("Version: " & vbTab & lDisplay(1).Trim)
                        Case "number of point records"
                            ListBox1.Items.Add("Count: " & vbTab & lDisplay(1).Trim)
                        Case "min x y z", "max x y z"
                            ListBox1.Items.Add(lDisplay(0) & ": " & vbTab & lDisplay(1).Trim)
                    End Select
                Next
            Else
                ListBox1.Items.Add("File Not Found.")
            End If
        Else
            Dim lFileName As String = txtLocalLASPath.Text & "\" & cboLasFiles.Text
            Dim lLasFiles() As String = {}
            If Directory.Exists(lFileName) Then lLasFiles = Directory.GetFiles(lFileName)
            For Each lFile As String In lLasFiles
                ' Folder mode lists only .las and .laz files here, while the dropdown also accepts
                ' .ply in file mode.
                If lFile.ToLower.EndsWith(".las") Or lFile.ToLower.EndsWith(".laz") Then
                    Dim lName As String
                    Dim lFolder As String

                    GetFileName(lFile, lName, lFolder)
                    ListBox1.Items.Add(lName)
                End If
            Next

        End If
        g_Form.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies the form's choices into the fields the worker reads and starts the conversion.
    ''' Button1 stays disabled until RunWorkerCompleted, so a second RunWorkerAsync cannot be called
    ''' while the worker is busy.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        statusRunning.Text = "Running..."
        statusRunning.ForeColor = Color.Red
        Button1.Enabled = False
        ' The projection box may hold "label | proj string". With a bar, the trimmed text after it
        ' is used. Without one, the whole text is used as it is, and empty text means no
        ' projection option.
        Dim proj As String() = cboProj4.Text.Split("|")
        If proj.Length > 1 Then
            m_Proj4 = proj(1).Trim
        Else
            m_Proj4 = proj(0)
        End If
        m_ChkFolder = chkFolder.Checked
        m_Overwrite = chkOverwrite.Checked

        m_ConvertedPath = txtLocalPath.Text
        ' In folder mode this path is a directory, and DoWork then lists its files.
        m_LASFile = txtLocalLASPath.Text & "\" & cboLasFiles.Text
        m_workerpotree.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Creates the project layout under m_LocalPath, starting with the parent folder and then each
    ''' child in turn.
    ''' </summary>
    Private Sub AddLocalFolder(argS As String)
        CreateFolder(m_LocalPath & "\" & argS)
        CreateFolder(m_LocalPath & "\" & argS & "\3dviewer")
        CreateFolder(m_LocalPath & "\" & argS & "\3dviewer\xml")
        CreateFolder(m_LocalPath & "\" & argS & "\3dviewer\pointclouds")
    End Sub

    ''' <summary>
    ''' Asks for a new project with frmAdd3dFolder. It creates the folder layout under txtLocalPath,
    ''' adds a row to m_Data's first table and places the row in the three-level group, reference
    ''' and name tree.
    ''' </summary>
    Private Sub butAddFolder_Click(sender As Object, e As EventArgs) Handles butAddFolder.Click
        Dim lForm As New frmAdd3dFolder
        lForm.SetAddForm(m_Data)
        lForm.ShowDialog()
        If lForm.Cancel = False Then
            Dim lFolder As String = lForm.txtFolder.Text
            If lFolder <> "" Then
                ' An existing folder is refused, so two rows can never point at the same directory
                ' through this button.
                If Directory.Exists(txtLocalPath.Text & "\" & lFolder) = True Then
                    MsgBox("Directory already exists")
                    Exit Sub
                Else
                    CreateFolder(txtLocalPath.Text & "\" & lFolder)
                    CreateFolder(txtLocalPath.Text & "\" & lFolder & "\3dviewer")
                    CreateFolder(txtLocalPath.Text & "\" & lFolder & "\3dviewer\xml")
                    CreateFolder(txtLocalPath.Text & "\" & lFolder & "\3dviewer\pointclouds")

                    Dim lGroupRef As New List(Of String)

                    Dim drGo As DataRow
                    drGo = m_Data.Tables(0).Rows.Add()
                    drGo("folder") = lFolder
                    drGo("name") = lForm.txtName.Text
                    drGo("group") = lForm.cboGroup.Text
                    ' An empty group or reference is stored as "Default", so every row has a
                    ' parent node in the tree.
                    If drGo("group") = "" Then drGo("group") = "Default"
                    drGo("reference") = lForm.cboReference.Text
                    If drGo("reference") = "" Then drGo("reference") = "Default"
                    drGo("description") = lForm.txtDescription.Text
                    drGo("created") = Date.Now
                    drGo("createdby") = My.Computer.Name
                    drGo("count") = ""
                    drGo("source") = lForm.cboSource.Text

                    ' The tree keys are lowercase and joined with bars. For example, group
                    ' "North", no reference and name "Tower" give "north|default|tower". Names
                    ' that differ only in case therefore share one node, which keeps the text of
                    ' the first one added.
                    Dim lKey As String = drGo("group").ToString.ToLower & "|" & drGo("reference").ToString.ToLower & "|" & drGo("name").ToString.ToLower
                    If lGroupRef.IndexOf(lKey) < 0 Then
                        lGroupRef.Add(lKey)
                        ' The group node is keyed by the group alone and the reference node by
                        ' group|reference. The same reference name under two groups therefore
                        ' stays separate.
                        Dim tnParent As TreeNode = treeGroup.Nodes.Item(drGo("group").ToString.ToLower)
                        If tnParent Is Nothing Then
                            tnParent = treeGroup.Nodes.Add(drGo("group").ToString.ToLower, drGo("group"))
                        End If

                        Dim tnReference As TreeNode = tnParent.Nodes.Item(drGo("group").ToString.ToLower & "|" & drGo("reference").ToString.ToLower)
                        If tnReference Is Nothing Then
                            tnReference = tnParent.Nodes.Add(drGo("group").ToString.ToLower & "|" & drGo("reference").ToString.ToLower, drGo("reference").ToString)
                        End If


                        Dim tn As TreeNode = tnReference.Nodes.Item(lKey)
                        If tn Is Nothing Then
                            tn = tnReference.Nodes.Add(lKey, drGo("name").ToString)
                            ' Count is set to "" above, so a new node never receives image 1 here.
                            If drGo("count") <> "" Then
                                tn.ImageIndex = 1

                            End If

                        End If
                        ' The tag links the tree node back to its data row.
                        tn.Tag = drGo
                    End If
                End If
            End If
        End If

        lForm.Dispose()
        lForm = Nothing
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub


    ''' <summary>
    ''' Builds &lt;m_3dFolder&gt;\&lt;m_FolderName&gt;.html from cdp_base.html.txt. Angle-bracket
    ''' placeholders are replaced with the form's values. JavaScript comment markers are replaced
    ''' with generated code when there is code to insert. A marker with nothing to insert stays in
    ''' the page as a plain comment.
    ''' </summary>
    Private Sub MakeHTML()
        Dim lHTML As String = ""

        Dim lSource As String = CheckforSlash(AppDomain.CurrentDomain.BaseDirectory) & "potree\html\" & "cdp_base.html.txt"
        lHTML = IO.File.ReadAllText(lSource)

        lSource = m_3dFolder & "\" & m_FolderName & ".html"

        lHTML = lHTML.Replace("<FOV>", NumericUpDown1.Value.ToString)
        lHTML = lHTML.Replace("<LENGTHUNIT>", cboLengthUnit.Text)
        lHTML = lHTML.Replace("<POINTBUDGET>", cboPointBudget.Text)
        lHTML = lHTML.Replace("<EDLENABLED>", chkEDL.Checked.ToString.ToLower)
        lHTML = lHTML.Replace("<BACKGROUND>", cboBackground.Text)
        lHTML = lHTML.Replace("<DESCRIPTION>", txtDocDesc.Text)
        lHTML = lHTML.Replace("<FOLDERNAME>", cboPointCloud.Text.ToLower)
        lHTML = lHTML.Replace("<POINTCOLORTYPE>", cboColorType.Text)
        lHTML = lHTML.Replace("<POINTSIZE>", txtPointSize.Text)
        lHTML = lHTML.Replace("<POINTSIZETYPE>", cboSizeType.Text)
        ' The slider runs from 0 to 100 and is divided by 100, so 75 becomes "0.75". The invariant
        ' culture keeps the point as the decimal separator, which the JavaScript needs on any
        ' locale.
        lHTML = lHTML.Replace("<OPACITY>", (NumericUpDown3.Value / 100).ToString(System.Globalization.CultureInfo.InvariantCulture))
        Try
            lHTML = lHTML.Replace("<HTMIN>", txtHtMin.Text)
            lHTML = lHTML.Replace("<HTMAX>", txtHtMax.Text)
        Catch ex As Exception
        End Try
        ' A camera position puts the scene's position and look-at lines, with "xyz" filled in, at
        ' the //cameraposition marker. The template's fitToScreen call is turned into a comment so
        ' it no longer runs.
        If txtCameraPosition.Text <> "" Then
            Dim lPos As String = m_ScenePosition
            lPos = lPos.Replace("xyz", txtCameraPosition.Text)

            Dim lTgt As String = m_SceneLookAt
            lTgt = lTgt.Replace("xyz", txtCameraTarget.Text)

            lHTML = lHTML.Replace("//cameraposition", lPos & vbCrLf & lTgt)
            lHTML = lHTML.Replace("viewer.fitToScreen();", "//viewer.fitToScreen();")
        End If
        ' The grid must be bound to a DataTable, and each row becomes one annotation.
        Dim lDT As DataTable = DataGridView1.DataSource
        Dim lMarkers As String = ""
        If lDT.Rows.Count > 0 Then
            For Each lAnno As DataRow In lDT.Rows
                Dim lP As String = ""
                Dim lT As String = ""
                ' A missing camera column or a null value leaves that value empty, and the
                ' annotation is still written.
                Try
                    If Not IsDBNull(lAnno("cameraposition")) Then
                        lP = lAnno("cameraposition")
                    End If
                    If Not IsDBNull(lAnno("cameratarget")) Then
                        lT = lAnno("cameratarget")
                    End If

                Catch ex As Exception
                End Try

                Dim lBase As String = CreateAnnotation(lAnno("xyz"), lAnno("title"), lAnno("description").ToString, lP, lT)
                lMarkers &= lBase & vbCrLf
            Next
            lHTML = lHTML.Replace("//annotations", lMarkers)
        End If
        If chkVolume.Checked = True Then
            ' The clipping volume is added only when chkVolume is checked. Visibility is passed as
            ' lowercase "true" or "false" for the JavaScript.
            Dim lVolumeText As String = CreateClippingVolume(txtVolumePosition.Text, txtVolumeScale.Text, txtVolumeRotation.Text, chkVolumeVisible.Checked.ToString.ToLower)
            lHTML = lHTML.Replace("//volume feature", lVolumeText)
        End If

        Dim lAddPC As String = ""
        Try

            Dim sPotreeAddSource As String = CheckforSlash(AppDomain.CurrentDomain.BaseDirectory) & "potree\html\" & "cdp_addpc.html.txt"
            Dim sAddPC As String = ""

            Dim sXMLFolder As String = txtLocalPath.Text
            ' txtPointCloudList holds project folder names separated by commas. They are not
            ' trimmed, so text such as "a, b" looks for a folder named " b".
            If txtPointCloudList.Text <> "" Then
                Dim lList() As String = txtPointCloudList.Text.Split(",")
                For Each s As String In lList
                    Try

                    sAddPC = IO.File.ReadAllText(sPotreeAddSource)

                    Dim ds3d As New DataSet
                    ' Each extra cloud uses the first settings row of its own 3d_settings.xml, not
                    ' the form's current values, and gets a fresh copy of the add template.
                    ds3d.ReadXml(sXMLFolder & "\" & s & "\3dviewer\xml\" & s & "\3d_settings.xml", XmlReadMode.ReadSchema)
                    Dim dr3d As DataRow = ds3d.Tables(0).Rows(0)
                    'add document point cloud file


                    sAddPC = sAddPC.Replace("<FOV>", dr3d("fov"))
                    sAddPC = sAddPC.Replace("<EDLENABLED>", dr3d("edl"))
                    sAddPC = sAddPC.Replace("<FOLDERNAME>", s)
                    sAddPC = sAddPC.Replace("<POINTCOLORTYPE>", dr3d("colortype"))
                    sAddPC = sAddPC.Replace("<POINTSIZE>", dr3d("pointsize"))
                    sAddPC = sAddPC.Replace("<POINTSIZETYPE>", dr3d("sizetype"))
                    sAddPC = sAddPC.Replace("<OPACITY>", CDbl(dr3d("opacity") / 100).ToString(System.Globalization.CultureInfo.InvariantCulture))
                    ' If htmin or htmax is missing from the settings, the height range falls back
                    ' to 0 to 10000.
                    Try
                        sAddPC = sAddPC.Replace("<HTMIN>", dr3d("htmin"))
                        sAddPC = sAddPC.Replace("<HTMAX>", dr3d("htmax"))
                    Catch ex As Exception
                        sAddPC = sAddPC.Replace("<HTMIN>", "0")
                        sAddPC = sAddPC.Replace("<HTMAX>", "10000")
                    End Try

                    ' A cloud that fails is skipped, and the loop goes on with the next one.
                    lAddPC &= sAddPC
                    Catch exPC As Exception
                        Debug.WriteLine(exPC.Message)
                    End Try
                Next
            End If
        Catch ex As Exception

        End Try
        ' Without any extra clouds, the //multiplepointclouds marker stays in the page as a
        ' comment.
        If lAddPC <> "" Then
            lHTML = lHTML.Replace("//multiplepointclouds", lAddPC)
        End If

        IO.File.WriteAllText(lSource, lHTML)
    End Sub
    ''' <summary>
    ''' Makes the web container &lt;txtLocalWebPath&gt;\&lt;GoUID&gt;-3d with the same 3dviewer, xml
    ''' and pointclouds layout as a project. When m_FolderName is set, it also adds that project's
    ''' pointclouds\&lt;name&gt;\data and xml\&lt;name&gt; folders.
    ''' </summary>
    Private Sub CreateLocal3dContainer()
        If Directory.Exists(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d") = False Then
            CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d")
        End If
        ' The paths mix "\" and "/". Windows path handling accepts both as separators.
        CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d/3dviewer")
        CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d/3dviewer/xml")
        CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d/3dviewer/pointclouds")
        If m_FolderName <> "" Then
            CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d/3dviewer/pointclouds/" & m_FolderName)
            CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d/3dviewer/pointclouds/" & m_FolderName & "/data")
            CreateFolder(txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d/3dviewer/xml/" & m_FolderName)
        End If

    End Sub

    ''' <summary>
    ''' Copies one file into a subfolder of the web container and creates the subfolder first if
    ''' needed. The copy overwrites any existing file, and its name is lowercased.
    ''' </summary>
    Private Sub UploadFiletoLocal3dContainer(argFolder As String, argFile As String)
        'argFolder points to sub-folder for information
        'argFile is full path and file name to copy
        Dim lDir As String = txtLocalWebPath.Text & "\" & g_Blob.GoUser.GoUID & "-3d/" & argFolder
        If Directory.Exists(lDir) = False Then
            CreateFolder(lDir)
        End If

        Dim lFilename As String
        Dim lFilepath As String

        GetFileName(argFile, lFilename, lFilepath)

        ' A failed copy is ignored, so the caller gets no sign that the file is missing.
        Try
            File.Copy(argFile, lDir & "\" & lFilename.ToLower, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
