' Lists the media files linked to one identifier in ListView2, previews images and lets the user
' add, delete, open and refresh them. GetMediaFiles reads a per-identifier folder under
' g_RootMediaMapFolder, while GetMediaFiles2 reads a shared UnsentMedia folder and keeps files
' whose names start with a bracketed identifier. Both store the identifier in m_MUIDG and the
' folder in m_Folder, and the add, delete and refresh handlers reuse them, so one of the two must
' run first. Each item's Name holds the full file path and its subitems hold extension, size and
' identifier. CheckIDS picks the map or report identifier that the option buttons reload with.
Imports System.IO

Public Class frmLinkMedia

    ''' <summary>
    ''' Stays Nothing until a GetMediaFiles call, and butAddFiles does nothing while it is Nothing.
    ''' </summary>
    Private m_MUIDG As String = Nothing
    Private m_Folder As String = ""
    ''' <summary>
    ''' Set to True by GetMediaFiles2 when the identifier is "all".
    ''' </summary>
    Private m_ManageMedia As Boolean = False
    Friend MapMuidg As String = ""
    Friend ReportMuidg As String = ""
    ''' <summary>
    ''' Chooses which of MapMuidg or ReportMuidg CheckIDS returns, and optMap and optReport flip it.
    ''' </summary>
    Friend IdisMap As Boolean = True
    ''' <summary>
    ''' Holds send copies named "(identifier)filename", which butDeleteFiles_Click removes together
    ''' with the listed file; the constructor creates it.
    ''' </summary>
    Private m_SendMediaFolder As String = CheckforSlash(g_RootWebIDPath) + "\MediaSend"

    Friend Event BackButtonClicked()

    Private Sub MediaAddtoCloud(ByVal argFile As String, ByVal argMUIDG As String)

    End Sub
    ''' <summary>
    ''' When both MapMuidg and ReportMuidg are empty, both option buttons are disabled and the
    ''' current m_MUIDG is returned unchanged; otherwise the buttons are enabled, the chosen one
    ''' shows the check image and its identifier is returned.
    ''' </summary>
    Friend Function CheckIDS() As String
        '*****
        'Allow a check of components
        CheckIDS = m_MUIDG
        If MapMuidg = "" And ReportMuidg = "" Then
            optReport.Enabled = False
            optMap.Enabled = False
        Else
            optReport.Enabled = True
            optMap.Enabled = True
            If IdisMap Then
                optMap.Image = My.Resources.Check
                optReport.Image = My.Resources.Forbidden
                CheckIDS = MapMuidg
            Else
                optReport.Image = My.Resources.Check
                optMap.Image = My.Resources.Forbidden
                CheckIDS = ReportMuidg
            End If
        End If

    End Function
    ''' <summary>
    ''' Clears the list and preview, then fills the list from the identifier's folder under
    ''' g_RootMediaMapFolder, choosing the icon by extension.
    ''' </summary>
    Friend Sub GetMediaFiles(ByVal argMUIDG As String)

        Dim tmpListItem As ListViewItem
        Dim sFilename As String
        Dim sFolder As String
        Dim sPath As String
        Dim sFileExtension As String
        Dim sArray() As String
        Dim File As IO.FileInfo
        Dim sFilePath As String
        Try
            'only get, do not add
            m_MUIDG = argMUIDG
            Me.ListView2.Items.Clear()
            PictureBox1.Image = Nothing
            sPath = CheckforSlash(g_RootMediaMapFolder) + m_MUIDG
            CreateFolder(sPath)
            m_Folder = sPath
            sFilename = ""
            sFolder = ""
            Dim sFiles() As String = System.IO.Directory.GetFiles(sPath)
            For Each sFilePath In sFiles
                tmpListItem = Nothing
                GetFileName(sFilePath, sFilename, sFolder)
                sFileExtension = ""
                ' The extension is the text after the last dot: "plan.v2.PDF" gives "pdf" and
                ' image index 11, while a name with no dot uses the whole name and falls to Case
                ' Else with image 8.
                sArray = sFilename.Split(".")
                sFileExtension = sArray(sArray.Length - 1).ToLower
                Select Case sFileExtension.ToUpper
                    Case "JPG", "GIF", "BMP", "PNG"
                        tmpListItem = ListView2.Items.Add(sFilePath, sFilename, 10)
                    Case "PDF"
                        tmpListItem = Me.ListView2.Items.Add(sFilePath, sFilename, 11)
                    Case "DOC"
                        tmpListItem = Me.ListView2.Items.Add(sFilePath, sFilename, 12)
                    Case "XLS"
                        tmpListItem = Me.ListView2.Items.Add(sFilePath, sFilename, 13)
                    Case "DWG"
                        tmpListItem = Me.ListView2.Items.Add(sFilePath, sFilename, 14)
                    ' "DEL" files get no item, so tmpListItem stays Nothing and the With block
                    ' skips them, hiding them from the list.
                    Case "DEL"
                    Case Else
                        tmpListItem = Me.ListView2.Items.Add(sFilePath, sFilename, 8)
                End Select
                With tmpListItem
                    If Not (tmpListItem Is Nothing) Then
                        .SubItems.Add(sFileExtension.ToLower)
                        File = New IO.FileInfo(sFilePath)
                        ' Size is bytes divided by 1000 with one decimal, so 2560 bytes shows as
                        ' "2.6 KB".
                        .SubItems.Add(Format(File.Length / 1000, "0.0 KB"))
                        ' Subitem order is extension, size, identifier;
                        ' ListView2_SelectedIndexChanged reads SubItems(1).
                        .SubItems.Add(m_MUIDG)
                    End If
                End With
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills the list from the shared UnsentMedia folder, keeping only names that start with
    ''' "[identifier]", or with any "[" when the identifier is "all".
    ''' </summary>
    Friend Sub GetMediaFiles2(ByVal argMUIDG As String)

        Dim tmpListItem As ListViewItem
        m_MUIDG = argMUIDG
        Dim sFiles() As String
        Dim sPath As String
        Dim sTmp As String
        Dim sArray() As String
        Dim sFileExtension As String
        Dim File As IO.FileInfo
        Dim sFileID As String
        Dim sFilePath As String
        Dim sSearch As String
        ' In "all" mode files from several identifiers are shown, so the add button is hidden.
        If m_MUIDG.ToLower = "all" Then
            m_ManageMedia = True
            butAddFiles.Visible = False
        End If
        Try
            Me.ListView2.Items.Clear()

            sPath = CheckforSlash(g_RootWebIDPath) + "UnsentMedia"
            CreateFolder(sPath)
            m_Folder = sPath
            sFileID = ""
            sFilePath = ""
            sFiles = System.IO.Directory.GetFiles(sPath)
            'NowGet folder contents

            For Each sTmp In sFiles
                tmpListItem = Nothing
                GetFileName(sTmp, sFileID, sFilePath)
                sSearch = ""
                If argMUIDG.ToLower = "all" Then
                    sSearch = "["
                Else
                    ' Both sides are lowered, so "ABC" builds "[abc]" and matches
                    ' "[Abc]photo.jpg".
                    sSearch = "[" + argMUIDG.ToLower + "]"
                End If
                If sFileID.ToLower.StartsWith(sSearch) Then
                    sFileExtension = ""
                    sArray = sFileID.Split(".")
                    sFileExtension = sArray(sArray.Length - 1).ToLower
                    Select Case sFileExtension.ToUpper
                        Case "JPG", "GIF", "BMP", "PNG"
                            ' The shown text comes from StripBlobName of the file name, while Name
                            ' keeps the full path for opening and deleting.
                            tmpListItem = ListView2.Items.Add(sTmp, StripBlobName(sFileID), 10)
                        Case "PDF"
                            tmpListItem = Me.ListView2.Items.Add(sTmp, StripBlobName(sFileID), 11)
                        Case "DOC"
                            tmpListItem = Me.ListView2.Items.Add(sTmp, StripBlobName(sFileID), 12)
                        Case "XLS"
                            tmpListItem = Me.ListView2.Items.Add(sTmp, StripBlobName(sFileID), 13)
                        Case "DWG"
                            tmpListItem = Me.ListView2.Items.Add(sTmp, StripBlobName(sFileID), 14)
                        Case "DEL"
                        Case Else
                            tmpListItem = Me.ListView2.Items.Add(sTmp, StripBlobName(sFileID), 8)
                    End Select
                    With tmpListItem
                        If Not (tmpListItem Is Nothing) Then
                            .SubItems.Add(sFileExtension.ToLower)
                            File = New IO.FileInfo(sTmp)
                            .SubItems.Add(Format(File.Length / 1000, "0.0 KB"))
                            If m_MUIDG.ToLower = "all" Then
                                ' In "all" mode the identifier is the text before the first "]":
                                ' "[abc]photo.jpg" gives "abc".
                                sArray = sFileID.Split("]")
                                .SubItems.Add(sArray(0).TrimStart("["))
                            Else
                                .SubItems.Add(m_MUIDG)
                            End If
                        End If
                    End With
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Copies or moves the chosen files into m_Folder, remembers their source folder, then reloads
    ''' with GetMediaFiles.
    ''' </summary>
    Private Sub butAddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddFiles.Click

        Try
            ' Needs an identifier set by an earlier GetMediaFiles or GetMediaFiles2 call.
            If Not IsNothing(m_MUIDG) Then
                Dim ofd As New OpenFileDialog
                Dim sTmp As String
                ofd.Multiselect = True
                ofd.Title = "Copy Files to Target Folder..."
                ' Starts in the folder saved by the last add, or "C:\" when that folder is gone or
                ' was never saved.
                sTmp = GetSetting("GalveRio", "Linked Media", "FileSource", "")
                If Directory.Exists(sTmp) Then
                    ofd.InitialDirectory = sTmp
                Else
                    ofd.InitialDirectory = "C:\"
                End If
                If ofd.ShowDialog <> DialogResult.Cancel Then
                    Dim filename As String
                    Dim sFilepath As String
                    For Each sFile As String In ofd.FileNames
                        GetFileName(sFile, filename, sFilepath)
                        ' Index 0 copies and overwrites a same-named file, showing any error;
                        ' index 1 moves and ignores errors, so a name clash leaves that file in
                        ' place.
                        If cboOption.SelectedIndex = 0 Then
                            Try
                                File.Copy(sFile, CheckforSlash(m_Folder) + filename, True)
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "DalneRex Go")
                            End Try
                        Else
                            Try
                                File.Move(sFile, CheckforSlash(m_Folder) + filename)
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                    ' The folder comes from the last selected file; a drive root such as "C:\"
                    ' keeps its length-3 form, while "C:\Docs\" is saved as "C:\Docs".
                    If sFilepath.Length <> 3 Then
                        sFilepath = sFilepath.TrimEnd("\")
                    End If
                    SaveSetting("GalveRio", "Linked Media", "FileSource", sFilepath)
                End If

                ofd.Dispose()
                ofd = Nothing

                GetMediaFiles(m_MUIDG)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes only the first selected file, then its "(identifier)name" copy in m_SendMediaFolder
    ''' if one exists, then removes the item from the list.
    ''' </summary>
    Private Sub butDeleteFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteFiles.Click

        If ListView2.SelectedItems.Count > 0 Then
            DeleteFile2(ListView2.SelectedItems.Item(0).Name)
            Dim sName, sPath As String
            GetFileName(ListView2.SelectedItems.Item(0).Name, sName, sPath)
            If IO.File.Exists(CheckforSlash(m_SendMediaFolder) + "(" + m_MUIDG + ")" + sName) Then
                DeleteFile2(CheckforSlash(m_SendMediaFolder) + "(" + m_MUIDG + ")" + sName)
            End If
            ListView2.Items.Remove(ListView2.SelectedItems.Item(0))
        End If

    End Sub
    ''' <summary>
    ''' Opens the file under the cursor with the shell's default program for its type; errors are
    ''' ignored.
    ''' </summary>
    Private Sub ListView2_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseDoubleClick

        Try

            Dim psi As New ProcessStartInfo
            ' sender is used late-bound as the ListView to find the item under the cursor.
            Dim oLVItem As ListViewItem = sender.GetItemAt(e.X, e.Y)
            If Not (oLVItem Is Nothing) Then
                psi.UseShellExecute = True
                psi.FileName = oLVItem.Name
                System.Diagnostics.Process.Start(psi)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Images are shown zoomed in PictureBox1; any other type collapses the preview panel, and
    ''' WebBrowser1 stays hidden in both cases.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged

        Try
            PictureBox1.Image = Nothing
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
            '*****
            'Shows the files
            If ListView2.SelectedItems.Count > 0 Then
                Dim li As ListViewItem = ListView2.SelectedItems(0)
                Dim sExt As String = li.SubItems(1).Text.ToLower
                Select Case sExt
                    Case "jpg", "png", "bmp", "gif"
                        'PictureBox only
                        WebBrowser1.Visible = False
                        PictureBox1.Image = ShowImage(li.Name)
                        SplitContainer1.Panel2Collapsed = False
                        PictureBox1.Visible = True
                    Case Else
                        SplitContainer1.Panel2Collapsed = True
                        PictureBox1.Visible = False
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
    ''' Returns True when File.Move succeeds and False on any exception, so callers can test the
    ''' result without their own Try block.
    ''' </summary>
    Private Function RenameFile(ByVal argSource As String,
                               ByVal argTarget As String) As Boolean

        Try
            System.IO.File.Move(argSource, argTarget)
            RenameFile = True
        Catch ex As Exception
            RenameFile = False
        End Try

    End Function
    ''' <summary>
    ''' Moves each listed file to its own folder under the item's shown text, then reloads the list
    ''' from UnsentMedia with GetMediaFiles2.
    ''' </summary>
    Private Sub butSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSend.Click

        Try
            Dim sFile As String = ""
            Dim sPath As String = ""
            Dim sBlob As String
            For Each li As ListViewItem In ListView2.Items
                GetFileName(li.Name, sFile, sPath)
                sBlob = "lm/map/" + li.SubItems(li.SubItems.Count - 1).Text
                sFile = "[" + Guid.NewGuid.ToString + "]" + li.Text
                sFile = sPath + sFile
                If RenameFile(li.Name, sPath + li.Text) Then
                End If
            Next
            GetMediaFiles2(m_MUIDG)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Send and Back start hidden, the saved copy or move choice is restored, and the send folder
    ''' is prepared.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        butSend.Visible = False
        butBack.Visible = False
        Dim sTmp As String = GetSetting("GalveRio", "Linked Media", "AddOption", "Copy Files")
        Select Case sTmp.ToLower
            Case "move files"
                ' Setting SelectedIndex raises cboOption_SelectedIndexChanged, which saves the
                ' choice again.
                cboOption.SelectedIndex = 1
            Case Else
                cboOption.SelectedIndex = 0
        End Select
        CreateFolder(m_SendMediaFolder)
    End Sub

    ''' <summary>
    ''' Saves the copy or move choice so the next form opens with it.
    ''' </summary>
    Private Sub cboOption_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOption.SelectedIndexChanged
        Select Case cboOption.SelectedIndex
            Case 0
                'copy files
                SaveSetting("GalveRio", "Linked Media", "AddOption", "Copy Files")
            Case 1
                SaveSetting("GalveRio", "Linked Media", "AddOption", "Move Files")
        End Select
    End Sub

    ''' <summary>
    ''' Lets the hosting code react to Back; the form itself does nothing else.
    ''' </summary>
    Private Sub butBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBack.Click
        RaiseEvent BackButtonClicked()
    End Sub

    Private Sub optMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMap.Click
        ' Both option handlers flip IdisMap, so clicking either button switches between map and
        ' report, then reloads with the identifier CheckIDS returns.
        IdisMap = Not IdisMap
        GetMediaFiles(CheckIDS)
    End Sub

    Private Sub optReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optReport.Click
        IdisMap = Not IdisMap
        GetMediaFiles(CheckIDS)
    End Sub

End Class
