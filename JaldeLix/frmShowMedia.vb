' Lists the files stored in one record's media folder under g_RootMediaMapFolder, previews the
' image files, and copies files the user picks into that folder. GetMediaFiles must run first
' because it stores the record id in m_MUIDG, and the add handler uses that id to build its target
' folder. After copying, the add handler calls GetMediaFiles again to rebuild the list. Each list
' item's key is the file's full path and its first subitem is the lowercased extension; the
' selection handler reads both of these.
Imports System.IO
Public Class frmShowMedia
    Dim m_MUIDG As String = "" ' the linked record id
    Dim m_Folder As String = "" ' the target media folder
    ''' <summary>
    ''' Holds the destination path of each file copied in by butAddMedia_Click; it is appended to on
    ''' every copy and not cleared in this class.
    ''' </summary>
    Friend m_AddList As New List(Of String)

    Friend Sub GetMediaFiles(ByVal argMUIDG As String)
        Try
            Dim FileNames() As String
            Dim fName As String
            Dim TargetFolder As String

            m_MUIDG = argMUIDG
            ListView2.Items.Clear()
            PictureBox1.Image = Nothing ' clear all images from table
            ' get the files from the target folder gets the complete path of target folder
            TargetFolder = CheckforSlash(g_RootMediaMapFolder) & m_MUIDG
            ' always create a link target
            CreateFolder(TargetFolder)
            m_Folder = TargetFolder
            ' get the folder contents
            Dim sName As String = ""
            Dim sPath As String = ""
            ' GetFiles returns only files, not subfolders.
            FileNames = System.IO.Directory.GetFiles(TargetFolder)
            For Each fName In FileNames
                GetFileName(fName, sName, sPath)
                Dim sExt As String = ""
                ' The extension is the text after the last dot: "plan.v2.DWG" splits into plan,
                ' v2, DWG, giving "dwg". A name with no dot becomes its own extension and falls to
                ' Case Else.
                Dim Parts As String() = sName.Split(New Char() {"."})
                sExt = Parts(Parts.Length - 1).ToLower ' this is the extension
                Dim LVitem As ListViewItem

                Select Case sExt.ToUpper   ' display an icon and the extension
                    Case "JPG", "GIF", "BMP", "PNG"
                        ' Items.Add(key, text, image) uses the full path as the key, which the
                        ' selection handler reads back through LVItem.Name.
                        LVitem = ListView2.Items.Add(fName, sName, MediaPic.JPG)
                    Case "PDF"
                        LVitem = ListView2.Items.Add(fName, sName, MediaPic.PDF)
                    Case "DOC"
                        LVitem = ListView2.Items.Add(fName, sName, MediaPic.DOC)
                    Case "XLS"
                        LVitem = ListView2.Items.Add(fName, sName, MediaPic.XLS)
                    Case "DWG"
                        LVitem = ListView2.Items.Add(fName, sName, MediaPic.DWG)
                    Case Else
                        LVitem = ListView2.Items.Add(fName, sName, MediaPic.MEDIA)
                End Select
                LVitem.SubItems.Add(sExt.ToLower)
                Dim fInfo As New System.IO.FileInfo(fName)
                ' Sizes use a divisor of 1000, so a 2500-byte file shows as 2.5 KB.
                LVitem.SubItems.Add(Format(fInfo.Length / 1000, "0.0 KB"))
                LVitem.SubItems.Add(m_MUIDG)

            Next
        Catch ex As Exception
            ' On an error, the list keeps whatever items were added before the failure.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        Try
            PictureBox1.Image = Nothing ' clear all images from table

            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom

            If ListView2.SelectedItems.Count > 0 Then

                ' DoEvents lets pending UI messages, such as the cleared picture repainting, run
                ' before the image loads.
                Application.DoEvents()
                Dim LVItem As ListViewItem = ListView2.SelectedItems(0)
                ' Subitem 1 holds the extension written by GetMediaFiles, so this depends on the
                ' column order set there.
                Dim sTypeExt As String = LVItem.SubItems(1).Text.ToLower

                Select Case sTypeExt
                    Case "jpg", "png", "bmp", "gif"
                        WebBrowser1.Visible = False

                        PictureBox1.Image = ShowImage(LVItem.Name)
                        SplitContainer1.Panel2Collapsed = False
                        PictureBox1.Visible = True
                    Case Else
                        ' For non-image types, the preview pane is collapsed instead of showing a
                        ' stale picture.
                        SplitContainer1.Panel2Collapsed = True
                        PictureBox1.Visible = False
                        WebBrowser1.Visible = False
                End Select

            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub butAddMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddMedia.Click
        Dim fName As String
        Dim sPath As String
        Dim ofd As New OpenFileDialog
        ofd.Multiselect = True
        ofd.Title = "Copy Files to Target Folder..."
        Dim targetFolder As String = CheckforSlash(g_RootMediaMapFolder) & m_MUIDG
        ' The last source folder is read back from the per-user settings that SaveSetting writes
        ' below; C:\ is the fallback.
        Dim sPreviousViewer As String = GetSetting("GalveRio", "Linked Media", "FileSource", "")

        If System.IO.Directory.Exists(sPreviousViewer) Then
            ofd.InitialDirectory = sPreviousViewer
        Else
            ofd.InitialDirectory = "C:\"
        End If
        If ofd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Try
            Dim FilenameArray() As String
            FilenameArray = ofd.FileNames
            Dim sFname As String
            For Each sFname In FilenameArray
                GetFileName(sFname, fName, sPath)
                ' The True argument means a file with the same name in the target folder is
                ' overwritten.
                File.Copy(sFname, CheckforSlash(targetFolder) & fName, True)
                m_AddList.Add(CheckforSlash(targetFolder) & fName)
            Next
            ' A drive root such as "C:\" (length 3) keeps its backslash; other paths lose it, so
            ' "D:\scans\" becomes "D:\scans". The path saved is that of the last selected file.
            If sPath.Length <> 3 Then sPath = sPath.TrimEnd("\")
            SaveSetting("GalveRio", "Linked Media", "FileSource", sPath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        ofd.Dispose()
        ofd = Nothing
        ' The list is refreshed even if the dialog was cancelled.
        GetMediaFiles(m_MUIDG)
    End Sub

    Private Sub butImportCloud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImportCloud.Click
    End Sub

End Class
