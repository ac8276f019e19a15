' Lists the media files kept in one subfolder of the root media folder, named by a key, and lets
' the user copy more files into it. GetMediaFiles stores the key and folder and fills the list
' with one row per file. The selection handler shows a preview for image rows. The add button
' copies the chosen files into the same folder, records their paths and remembers the source
' folder, then calls GetMediaFiles again. GetMediaFiles must run first, since the add button
' builds its target folder from the stored key.
Imports System.IO

Public Class frmShowMedia

    ''' <summary>
    ''' Key set by GetMediaFiles; it stays empty until that runs.
    ''' </summary>
    Private m_MUIDG As String = ""
    Private m_Folder As String = ""

    ''' <summary>
    ''' Target path of every file the add button copies in; it keeps growing across clicks and is
    ''' never cleared here.
    ''' </summary>
    Friend m_AddList As New List(Of String)

    Friend Sub GetMediaFiles(ByVal argMUIDG As String)
        Try
            m_MUIDG = argMUIDG
            ListView2.Items.Clear()
            PictureBox1.Image = Nothing
            '
            Dim sMediaFolder As String = CheckforSlash(g_RootMediaMapFolder) & m_MUIDG
            CreateFolder(sMediaFolder)
            m_Folder = sMediaFolder

            '
            Dim sName As String = ""
            Dim sPath As String = ""
            '
            For Each strFilename As String In Directory.GetFiles(sMediaFolder)
                GetFileName(strFilename, sName, sPath)
                Dim lvItem2 As ListViewItem

                Dim ext As String = ""
                Dim a() As String = sName.Split("."c)
                ' Takes the text after the last dot, so "plan.v2.PDF" gives "pdf". A name with no
                ' dot, such as "readme", yields the whole name and gets the default icon 8.
                ext = a(a.Length - 1).ToLower
                Select Case ext.ToUpper
                    Case "JPG", "GIF", "BMP", "PNG"
                        ' The item key is the full path, which the selection handler later reads
                        ' back as lvItem.Name.
                        lvItem2 = ListView2.Items.Add(strFilename, sName, 10)
                    Case "PDF"
                        lvItem2 = ListView2.Items.Add(strFilename, sName, 11)
                    Case "DOC"
                        lvItem2 = ListView2.Items.Add(strFilename, sName, 12)
                    Case "XLS"
                        lvItem2 = ListView2.Items.Add(strFilename, sName, 13)
                    Case "DWG"
                        lvItem2 = ListView2.Items.Add(strFilename, sName, 14)
                    Case Else
                        lvItem2 = ListView2.Items.Add(strFilename, sName, 8)
                End Select

                ' Type, Size connected to filename
                lvItem2.SubItems.Add(ext.ToLower)
                Dim fi As FileInfo = New FileInfo(strFilename)
                ' Divides by 1000, not 1024, so a 2500-byte file shows as "2.5 KB".
                lvItem2.SubItems.Add(Format(fi.Length / 1000, "0.0 KB"))

                lvItem2.SubItems.Add(m_MUIDG)
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        Try
            PictureBox1.Image = Nothing
            PictureBox1.SizeMode = PictureBoxSizeMode.Zoom

            If ListView2.SelectedItems.Count > 0 Then
                Application.DoEvents()
                Dim lvItem As ListViewItem = ListView2.SelectedItems(0)
                ' Relies on the extension column added by GetMediaFiles.
                Dim ext As String = lvItem.SubItems(1).Text.ToLower
                '
                Select Case ext
                    Case "jpg", "png", "bmp", "gif"
                        WebBrowser1.Visible = False
                        PictureBox1.Image = ShowImage(lvItem.Name)
                        SplitContainer1.Panel2Collapsed = False
                        PictureBox1.Visible = True

                    Case Else
                        ' For non-image files, the preview pane is collapsed and both viewers are
                        ' hidden.
                        SplitContainer1.Panel2Collapsed = True
                        PictureBox1.Visible = False
                        WebBrowser1.Visible = False

                End Select
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub butAddMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddMedia.Click
        Dim ofd As New OpenFileDialog
        ofd.Multiselect = True
        ofd.Title = "Copy Files to Target Folder..."
        Dim sTargetFolder As String = CheckforSlash(g_RootMediaMapFolder) & m_MUIDG

        Dim sSourceFolder As String = GetSetting("GalveRio", "Linked Media", "FileSource", "")
        If Directory.Exists(sSourceFolder) Then
            ofd.InitialDirectory = sSourceFolder
        Else
            ofd.InitialDirectory = "C:\"
        End If
        If ofd.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Try
            Dim sFileName As String
            Dim sPath As String

            For Each f As String In ofd.FileNames
                GetFileName(f, sFileName, sPath)
                System.IO.File.Copy(f, CheckforSlash(sTargetFolder) & sFileName, True)
                m_AddList.Add(CheckforSlash(sTargetFolder) & sFileName)
            Next
            ' sPath comes from the last file in the loop. A three-character path such as "C:\" is
            ' a drive root and keeps its backslash; any other path loses its trailing one.
            If sPath.Length <> 3 Then
                sPath = sPath.TrimEnd("\"c)
            End If
            SaveSetting("GalveRio", "Linked Media", "FileSource", sPath)
            Catch ex As Exception
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

        ofd.Dispose()
        ofd = Nothing

        ' Runs even when the dialog is cancelled, so the list is always rebuilt from disk.
        GetMediaFiles(m_MUIDG)
    End Sub

    Private Sub butImportCloud_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImportCloud.Click

    End Sub
End Class
