' Lists, previews, adds, deletes and uploads media files that belong to the identifier held in
' m_MUIDG. GetMediaFiles reads a per-identifier folder under g_RootMediaMapFolder, and
' GetMediaFiles2 reads an UnsentMedia folder, keeping only names that start with the bracketed
' identifier. Each ListView2 item stores the full path in Name and holds extension, size and
' identifier as subitems, which the preview, open, delete and send handlers read back. Added files
' go to cloud storage through MediaAddtoCloud when g_Blob is connected; otherwise a copy prefixed
' "(identifier)" waits in m_SendMediaFolder. CheckIDS chooses between MapMuidg and ReportMuidg
' according to IdisMap.
Imports System.IO
Imports DotSpatial.Projections
Imports DotSpatial.Topology

Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Dac
Imports System.Windows.Forms

Imports System.Data.Services.Client
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports ZalraDor
Imports ZalraDor.GsGoDrive

'ADD References - 
'Microsoft SQL Server Data-Tier Application Framework (Microsoft.SqlServer.Dac) from this folder C:\Program Files (x86)\Microsoft SQL Server\100\DAC\bin

Public Class frmLinkMedia
    ''' <summary>
    ''' Stays Nothing until a listing call sets it, and butAddFiles_Click does nothing while it is
    ''' Nothing.
    ''' </summary>
    Private m_MUIDG As String = Nothing
    ''' <summary>
    ''' Folder of the most recent listing, and the place where added files are copied or moved.
    ''' </summary>
    Private m_Folder As String = ""
    ''' <summary>
    ''' Set only by GetMediaFiles2, when the identifier is "all".
    ''' </summary>
    Private m_ManageMedia As Boolean = False
    Friend MapMuidg As String = ""
    Friend ReportMuidg As String = ""
    ''' <summary>
    ''' True makes CheckIDS return MapMuidg and False makes it return ReportMuidg; both option
    ''' buttons flip it.
    ''' </summary>
    Friend IdisMap As Boolean = True
    ''' <summary>
    ''' Uploads argFile under "lm/&lt;argMUIDG&gt;" unless a blob with the same name already exists
    ''' there. If the upload reports failure, a copy named "(" &amp; argMUIDG &amp; ")" &amp; name
    ''' goes to the send folder, replacing any older copy. Nothing happens when g_Blob is Nothing or
    ''' not connected, and every exception is swallowed, so the caller's loop keeps going.
    ''' </summary>
    Private Sub MediaAddtoCloud(ByVal argFile As String, ByVal argMUIDG As String)
        Try
            Dim lcName As String, lcExt As String
            GetFileName(argFile, lcName, lcExt)
            If g_Blob Is Nothing = False Then
                If g_Blob.IsConnected = True Then
                    If g_IsManager = False Then
                        ' A non-manager whose connected user differs from the project's user is
                        ' switched to the project's user before the blobs are listed.
                        If g_Blob.GoUser.GoUID <> g_GoProject.GoUID Then
                            'go back up and connect to hold user too
                            g_Blob.QueryGoUser(g_GoProject.WebID, g_GoProject.GoUID)
                        End If
                    End If
                    ' Names are compared case-insensitively, so "Site.JPG" is skipped if
                    ' "site.jpg" is already stored.
                    Dim lcBlobs As List(Of GalveRio.GoCloudBlob) = g_Blob.QueryBlobs("lm/" & argMUIDG)
                    Dim lcExists As Boolean = False
                    For Each lcRoot In lcBlobs
                        If lcRoot.Name.ToLower = lcName.ToLower Then
                            lcExists = True
                            Exit For
                        End If
                    Next
                    If lcExists = False Then
                        If Not g_Blob.UploadTo("lm/" & argMUIDG, argFile, "", "") Then
                            'copy to send forlder for sending
                            System.IO.File.Copy(argFile, CheckforSlash(m_SendMediaFolder) & "(" & argMUIDG & ")" & lcName, True)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns m_MUIDG and disables both toggles when neither MapMuidg nor ReportMuidg is set.
    ''' Otherwise it returns the identifier chosen by IdisMap and marks that toggle with the check
    ''' image and the other with the forbidden image.
    ''' </summary>
    Friend Function CheckIDS() As String
        CheckIDS = m_MUIDG
        If MapMuidg = "" And ReportMuidg = "" Then
            optReport.Enabled = False
            optMap.Enabled = False
        Else
            optReport.Enabled = True
            optMap.Enabled = True

            If IdisMap = True Then
                optMap.Image = My.Resources.check
                optReport.Image = My.Resources.forbidden

                CheckIDS = MapMuidg
            Else
                optReport.Image = My.Resources.check
                optMap.Image = My.Resources.forbidden

                CheckIDS = ReportMuidg
            End If
        End If
    End Function
    ''' <summary>
    ''' Clears the list and preview, makes sure the folder exists and adds one item per file, with
    ''' an icon chosen from the extension.
    ''' </summary>
    Friend Sub GetMediaFiles(ByVal argMUIDG As String)

        Try
            m_MUIDG = argMUIDG

            Me.ListView2.Items.Clear()

            Me.PictureBox1.Image = Nothing

            Dim lcFolder As String = CheckforSlash(g_RootMediaMapFolder) & m_MUIDG
            ' Creating the folder first keeps Directory.GetFiles from throwing for an identifier
            ' that has no media yet.
            CreateFolder(lcFolder)
            m_Folder = lcFolder
            Dim lcName As String = ""

            Dim lcExt As String = ""

            Dim lcFiles() As String = System.IO.Directory.GetFiles(lcFolder)
            For Each lcFile As String In lcFiles
                GetFileName(lcFile, lcName, lcExt)
                Dim lcFE As String = ""

                ' The extension is the last dot-separated part of the name, so "plan.v2.PDF" gives
                ' "pdf", while a name with no dot such as "readme" gives the whole name and falls
                ' to the MEDIA icon.
                lcFE = lcName.Split(".")(lcName.Split(".").Length - 1).ToLower
                Dim lcItem As ListViewItem
                Select Case lcFE.ToUpper
                    Case "JPG", "GIF", "BMP", "PNG"
                        lcItem = Me.ListView2.Items.Add(lcFile, lcName, frmShowMedia.MediaPic.JPG)
                    Case "PDF"
                        lcItem = Me.ListView2.Items.Add(lcFile, lcName, frmShowMedia.MediaPic.PDF)
                    Case "DOC"
                        lcItem = Me.ListView2.Items.Add(lcFile, lcName, frmShowMedia.MediaPic.DOC)
                    Case "XLS"
                        lcItem = Me.ListView2.Items.Add(lcFile, lcName, frmShowMedia.MediaPic.XLS)
                    Case "DWG"
                        lcItem = Me.ListView2.Items.Add(lcFile, lcName, frmShowMedia.MediaPic.DWG)
                    ' Files ending in ".del" are left out by jumping to the label at the end of
                    ' the loop.
                    Case "DEL"
                        GoTo 1
                    Case Else
                        lcItem = Me.ListView2.Items.Add(lcFile, lcName, frmShowMedia.MediaPic.MEDIA)
                End Select
                If lcItem Is Nothing = False Then

                    lcItem.SubItems.Add(lcFE.ToLower)

                    Dim lcFI As IO.FileInfo = New IO.FileInfo(lcFile)
                    ' Sizes are divided by 1000, not 1024, so a 2,500-byte file shows "2.5 KB".
                    lcItem.SubItems.Add(Format(lcFI.Length / 1000, "0.0 KB"))
                    ' The subitem order matters: SubItems(1) is the extension that the preview
                    ' handler reads, and the last subitem is the identifier that butSend_Click
                    ' uses as the cloud folder.
                    lcItem.SubItems.Add(m_MUIDG)
                End If
1:
            Next

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Lists pending files from UnsentMedia whose lowercased names start with "[identifier]".
    ''' Passing "all" matches any name that starts with "[", hides the add button and sets
    ''' m_ManageMedia. Send is enabled only while g_Blob is connected.
    ''' </summary>
    Friend Sub GetMediaFiles2(ByVal argMUIDG As String)

        m_MUIDG = argMUIDG
        If m_MUIDG.ToLower = "all" Then
            m_ManageMedia = True
            butAddFiles.Visible = False
        End If
        Try

            Me.ListView2.Items.Clear()

            Dim lcFolder As String = CheckforSlash(g_RootWebIDPath) & "UnsentMedia"
            CreateFolder(lcFolder)
            m_Folder = lcFolder
            Dim lcName As String = ""

            Dim lcExt As String = ""
            If g_Blob.IsConnected = True Then
                butSend.Enabled = True
            End If

            Dim lcFiles() As String = System.IO.Directory.GetFiles(lcFolder)
            For Each lcFile As String In lcFiles
                GetFileName(lcFile, lcName, lcExt)
                Dim lcMuid As String = ""
                If argMUIDG.ToLower = "all" Then
                    lcMuid = "["
                Else
                    lcMuid = "[" & argMUIDG.ToLower & "]"
                End If
                ' For identifier "ABC" the prefix is "[abc]", and "[ABC]photo.jpg" matches because
                ' the file name is lowercased too.
                If lcName.ToLower.StartsWith(lcMuid) Then

                    Dim lcFE As String = ""
                    lcFE = lcName.Split(".")(lcName.Split(".").Length - 1).ToLower
                    Dim lcItem As ListViewItem
                    Select Case lcFE.ToUpper
                        Case "JPG", "GIF", "BMP", "PNG"
                            ' The item keeps the real path in Name but shows the name after
                            ' StripBlobName.
                            lcItem = Me.ListView2.Items.Add(lcFile, StripBlobName(lcName), frmShowMedia.MediaPic.JPG)
                        Case "PDF"
                            lcItem = Me.ListView2.Items.Add(lcFile, StripBlobName(lcName), frmShowMedia.MediaPic.PDF)
                        Case "DOC"
                            lcItem = Me.ListView2.Items.Add(lcFile, StripBlobName(lcName), frmShowMedia.MediaPic.DOC)
                        Case "XLS"
                            lcItem = Me.ListView2.Items.Add(lcFile, StripBlobName(lcName), frmShowMedia.MediaPic.XLS)
                        Case "DWG"
                            lcItem = Me.ListView2.Items.Add(lcFile, StripBlobName(lcName), frmShowMedia.MediaPic.DWG)

                        Case "DEL"
                            GoTo 1
                        Case Else
                            lcItem = Me.ListView2.Items.Add(lcFile, StripBlobName(lcName), frmShowMedia.MediaPic.MEDIA)
                    End Select
                    lcItem.SubItems.Add(lcFE.ToLower)
                    Dim lcFI As IO.FileInfo = New IO.FileInfo(lcFile)
                    lcItem.SubItems.Add(Format(lcFI.Length / 1000, "0.0 KB"))
                    If m_MUIDG.ToLower = "all" Then
                        ' In "all" mode the identifier is the text between the leading "[" and the
                        ' first "]", so "[abc]photo.jpg" gives "abc".
                        lcItem.SubItems.Add(lcName.Split("]")(0).TrimStart("["))
                    Else
                        lcItem.SubItems.Add(m_MUIDG)
                    End If

                End If
1:
            Next

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Starts the dialog in the remembered source folder, or in "C:\" if that folder is gone. Each
    ''' chosen file is copied (option 0) or moved (option 1) into m_Folder and then sent to the
    ''' cloud or queued in the send folder. Each file has its own Try, so one failure shows a
    ''' message and the rest still run.
    ''' </summary>
    Private Sub butAddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddFiles.Click
        Try
            If Not m_MUIDG Is Nothing Then

                Dim lcDlg As OpenFileDialog = New OpenFileDialog
                lcDlg.Multiselect = True
                lcDlg.Title = "Copy Files to Target Folder..."

                Dim lcSource As String = GetSetting("GalveRio", "Linked Media", "FileSource", "")

                If Directory.Exists(lcSource) = True Then
                    lcDlg.InitialDirectory = lcSource
                Else
                    lcDlg.InitialDirectory = "C:\"
                End If
                If lcDlg.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                    Dim lcName As String = ""
                    Dim lcExt As String = ""
                    For Each lcFile In lcDlg.FileNames
                        Try
                        GetFileName(lcFile, lcName, lcExt)

                        ' A failed copy skips the file with Continue For; a failed move is
                        ' ignored, and the later steps still run on the target path.
                        If cboOption.SelectedIndex = 0 Then
                            Try
                                System.IO.File.Copy(lcFile, CheckforSlash(m_Folder) & lcName, True)
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "DalneRex Go")
                                Continue For
                            End Try
                        Else
                            Try
                                System.IO.File.Move(lcFile, CheckforSlash(m_Folder) & lcName)
                            Catch ex As Exception

                            End Try

                        End If
                        If g_Blob.IsConnected = True Then
                            MediaAddtoCloud(CheckforSlash(m_Folder) & lcName, m_MUIDG)
                        Else  'copy to send forlder for sending
                            System.IO.File.Copy(CheckforSlash(m_Folder) & lcName, CheckforSlash(m_SendMediaFolder) & "(" & m_MUIDG & ")" & lcName, True)

                        End If
                        Catch lcErr As Exception
                            MsgBox(lcErr.Message, MsgBoxStyle.Exclamation, "DalneRex Go")
                        End Try

                    Next
                    ' Length 3 keeps a drive root such as "C:\" intact, while longer values lose
                    ' the trailing backslash. The value saved is the second output of GetFileName
                    ' for the last file chosen.
                    If lcExt.Length <> 3 Then
                        lcExt = lcExt.TrimEnd("\")
                    End If
                    SaveSetting("GalveRio", "Linked Media", "FileSource", lcExt)
                End If
                lcDlg.Dispose()
                lcDlg = Nothing
                ' Lists the folder again so the added files appear.
                Call GetMediaFiles(m_MUIDG)

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the first selected item is deleted, together with its queued "(identifier)name" copy in
    ''' the send folder if there is one.
    ''' </summary>
    Private Sub butDeleteFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteFiles.Click
        If ListView2.SelectedItems.Count > 0 Then
            DeleteFile2(ListView2.SelectedItems(0).Name)
            Dim lcfile As String = "", lcExt As String = ""
            GetFileName(ListView2.SelectedItems(0).Name, lcfile, lcExt)
            If System.IO.File.Exists(CheckforSlash(m_SendMediaFolder) & "(" & m_MUIDG & ")" & lcfile) Then
                DeleteFile2(CheckforSlash(m_SendMediaFolder) & "(" & m_MUIDG & ")" & lcfile)
            End If

            ListView2.Items.Remove(ListView2.SelectedItems(0))
        End If

    End Sub

    ''' <summary>
    ''' UseShellExecute opens the file in the program that Windows links with its type. Failures are
    ''' logged through AddGsGOErr rather than shown.
    ''' </summary>
    Private Sub ListView2_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseDoubleClick
        Try
            Dim lcA As New ProcessStartInfo
            Dim lcItem As ListViewItem = sender.GetItemAt(e.X, e.Y)
            If lcItem Is Nothing = False Then
                lcA.UseShellExecute = True
                lcA.FileName = lcItem.Name
                System.Diagnostics.Process.Start(lcA)
            End If
        Catch ex As Exception
            AddGsGOErr("frmLinkMedia", "ListView2_MouseDoubleClick", ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Previews only image extensions. Any other type collapses the preview panel, and the web
    ''' browser stays hidden in both cases.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        Try
            Me.PictureBox1.Image = Nothing

            Me.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            If ListView2.SelectedItems.Count > 0 Then
                ' DoEvents lets the cleared picture repaint before a possibly slow image load.
                Application.DoEvents()
                Dim lcItem As ListViewItem = ListView2.SelectedItems(0)

                Dim lcE As String = lcItem.SubItems(1).Text.ToLower
                Select Case lcE
                    Case "jpg", "png", "bmp", "gif"

                        WebBrowser1.Visible = False
                        Me.PictureBox1.Image = ShowImage(lcItem.Name)

                        Me.SplitContainer1.Panel2Collapsed = False
                        Me.PictureBox1.Visible = True
                    Case Else
                        Me.SplitContainer1.Panel2Collapsed = True
                        Me.PictureBox1.Visible = False
                        WebBrowser1.Visible = False

                End Select


            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub butRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefresh.Click

        GetMediaFiles(m_MUIDG)
    End Sub

    ''' <summary>
    ''' Returns False on any exception instead of throwing, which lets butSend_Click skip the upload
    ''' for that file.
    ''' </summary>
    Private Function RenameFile(ByVal argSource As String, ByVal argTarget As String) As Boolean
        Try
            System.IO.File.Move(argSource, argTarget)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' For each listed item, moves the file to the second GetFileName output followed by the
    ''' displayed name, uploads it to "lm/map/&lt;last subitem&gt;" in lowercase, and deletes the
    ''' local file only if the upload succeeds. For example, identifier "ABC" gives the cloud path
    ''' "lm/map/abc". The list is then rebuilt with GetMediaFiles2.
    ''' </summary>
    Private Sub butSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSend.Click
        'rename file for cloud  [ ]\
        '  copy file to folder Send
        '  rename to original name 
        'send it
        Application.DoEvents()

        Try

            Dim lcname As String = "", lcExt As String = "", lcCloudPath As String = ""
            For Each lcItem As ListViewItem In ListView2.Items
                GetFileName(lcItem.Name, lcname, lcExt)
                'change path if Site or  Report
                lcCloudPath = "lm/map/" & lcItem.SubItems(lcItem.SubItems.Count - 1).Text

                '   rename for muid tag
                lcname = "[" & System.Guid.NewGuid.ToString & "]" & lcItem.Text
                lcname = lcExt & lcname


                If RenameFile(lcItem.Name, lcExt & lcItem.Text) Then
                    If g_Blob.UploadTo(lcCloudPath.ToLower, lcExt & lcItem.Text, "root", "") Then
                        DeleteFile2(lcExt & lcItem.Text)
                    End If

                End If

            Next
            GetMediaFiles2(m_MUIDG)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Send and Back start hidden, and the add mode is restored from the saved setting, defaulting
    ''' to copy.
    ''' </summary>
    Sub New()
        InitializeComponent()
        Me.butSend.Visible = False
        Me.butBack.Visible = False

        ' Only "move files", in any case, selects index 1, and setting the index also fires
        ' cboOption_SelectedIndexChanged, which saves the value again.
        Dim lcAddType As String = GetSetting("GalveRio", "Linked Media", "AddOption", "Copy Files")
        Select Case lcAddType.ToLower
            Case "move files"
                Me.cboOption.SelectedIndex = 1
            Case Else
                Me.cboOption.SelectedIndex = 0
        End Select
        CreateFolder(m_SendMediaFolder)
    End Sub

    ''' <summary>
    ''' Saves the same text that Sub New reads back, so the choice carries over to later sessions.
    ''' </summary>
    Private Sub cboOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOption.SelectedIndexChanged
        Select Case cboOption.SelectedIndex
            Case Is = 0
                SaveSetting("GalveRio", "Linked Media", "AddOption", "Copy Files")
            Case Is = 1
                SaveSetting("GalveRio", "Linked Media", "AddOption", "Move Files")
        End Select
    End Sub
    ''' <summary>
    ''' Field initializers run before the body of Sub New, so this path is already set when New
    ''' calls CreateFolder on it.
    ''' </summary>
    Private m_SendMediaFolder As String = CheckforSlash(g_RootWebIDPath) & "\MediaSend"

    ''' <summary>
    ''' Raised by the Back button so the hosting code can respond.
    ''' </summary>
    Friend Event BackButtonClicked()

    Private Sub butBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBack.Click
        RaiseEvent BackButtonClicked()
    End Sub

    ''' <summary>
    ''' Both toggles flip IdisMap and then list the media of whichever identifier CheckIDS now
    ''' returns.
    ''' </summary>
    Private Sub optMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMap.Click
        IdisMap = Not IdisMap
        GetMediaFiles(CheckIDS)
    End Sub

    Private Sub optReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optReport.Click
        IdisMap = Not IdisMap
        GetMediaFiles(CheckIDS)
    End Sub
End Class
