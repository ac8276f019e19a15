''' <summary>
''' Copies the active project's GeoSearch layers (*.gse.xml) to a folder that a mobile device or
''' another desktop reads them from. Form1 shows Panel5 inside its own tab, or the whole form as a
''' dialog. ProcessRunning tells the host when a copy starts and ends.
''' </summary>
Public Class frmGeoSearchDeploy

    Friend Event ProcessRunning(ByVal argTrue As Boolean)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        txtFolder.Text = GetSetting("DalneRex GO", "AM Tools", "DeployFolder", "")
        FillLayers()

    End Sub

    ''' <summary>
    ''' &lt;g_RootData&gt;\GsGo\&lt;GoUID&gt;\&lt;ProjectID&gt;\GeoSearchLayers of the active project.
    ''' </summary>
    Private Function LayersFolder() As String
        Return g_RootData & "\GsGo\" & g_Blob.GoUser.GoUID & "\" & g_GoProject.GoProjectID & "\GeoSearchLayers"
    End Function

    ''' <summary>
    ''' Lists the project's layers, checked, with their size; each item's Name is the file path.
    ''' </summary>
    Private Sub FillLayers()
        ListView1.Items.Clear()
        Try
            For Each strFile As String In IO.Directory.GetFiles(LayersFolder(), "*.gse.xml")
                Dim itm As ListViewItem = ListView1.Items.Add(IO.Path.GetFileName(strFile))
                itm.Name = strFile
                itm.SubItems.Add(Format(New IO.FileInfo(strFile).Length / 1000, "0.0 KB"))
                itm.Checked = True
            Next
        Catch ex As Exception
            AddGsGOErr("frmGeoSearchDeploy", "FillLayers", ex.Message)
        End Try
    End Sub

    Private Sub butRefresh_Click(sender As Object, e As EventArgs) Handles butRefresh.Click
        FillLayers()
    End Sub

    Private Sub butBrowse_Click(sender As Object, e As EventArgs) Handles butBrowse.Click
        Dim fbd As New FolderBrowserDialog
        fbd.SelectedPath = txtFolder.Text
        If fbd.ShowDialog() = DialogResult.OK Then
            txtFolder.Text = fbd.SelectedPath
            SaveSetting("DalneRex GO", "AM Tools", "DeployFolder", txtFolder.Text)
        End If
        fbd.Dispose()
    End Sub

    ''' <summary>
    ''' Copies each checked layer into the target folder, replacing older copies.
    ''' </summary>
    Private Sub butDeploy_Click(sender As Object, e As EventArgs) Handles butDeploy.Click
        If txtFolder.Text = "" Then Exit Sub
        RaiseEvent ProcessRunning(True)
        Dim iCount As Integer = 0
        Try
            CreateFolder(txtFolder.Text)
            For Each itm As ListViewItem In ListView1.CheckedItems
                IO.File.Copy(itm.Name, IO.Path.Combine(txtFolder.Text, itm.Text), True)
                iCount += 1
            Next
        Catch ex As Exception
            AddGsGOErr("frmGeoSearchDeploy", "butDeploy_Click", ex.Message)
        End Try
        RaiseEvent ProcessRunning(False)
        Dim f As New frmMessage
        f.label1.Text = iCount.ToString & " layer(s) deployed to " & txtFolder.Text
        f.ShowDialog()
        f.Dispose()
    End Sub
End Class
