' Manages the form's layer, security, publishing-list and map-tile tabs. Layers are copied into a
' per-project folder under the user's Documents, and the tree is rebuilt after each copy. Checked
' tree nodes become "projectID|path" entries in two lists, which are saved as text files. A local
' tile cache is a folder under Documents with one numeric subfolder per level. Checked levels are
' measured, compared with the account's storage and handed to m_PubTiles, whose progress and
' completion events update the status and remaining space. Level names are shown padded to two
' digits, and leading zeros are trimmed again before they are used as folder or blob paths.
Imports System.IO

Partial Public Class frmAutoPublish
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Layers"

    ''' <summary>
    ''' Copies the files checked in the folder picker into the selected project's GeoSearchLayers
    ''' folder, then reselects and expands that folder in the rebuilt tree.
    ''' </summary>
    Private Sub butImportLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImportLayers.Click

        Dim _browse As New frmPickFolder
        Dim _sels As ListView.CheckedListViewItemCollection
        Dim _item As ListViewItem
        Dim _layersFolder As String
        Dim _proj As GalveRio.GoProjectEntity
        Dim _file As String, _ext As String
        Dim _node() As TreeNode
        Dim _outputFile As String

        ' Assumes the selected node is a project whose Tag is a GoProjectEntity. There is no Try
        ' around this line, so anything else throws.
        _proj = TreeView1.SelectedNode.Tag
        ' The target folder is keyed by the project's GoUID and GoProjectID, so each project keeps
        ' its own layer set.
        _layersFolder = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Manager\GsGo\" & _proj.GoUID & "\" & _proj.GoProjectID & "\GeoSearchLayers"

        _browse.ShowDialog()

        ' Nothing is copied when the picker reports Cancel, but the picker is still disposed
        ' below.
        If _browse.Cancel = False Then

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' Each checked item's Name holds the full source path, and it is used both to test
            ' existence and as the copy source.
            _sels = _browse.ListView1.CheckedItems
            For Each _item In _sels
                Call GetFileName(_item.Name, _file, _ext)

                If File.Exists(_item.Name) Then
                    Try
                        ' Overwrite is True, so importing a file with an existing name replaces
                        ' that layer. A failed copy is logged, and the loop goes on with the next
                        ' item.
                        File.Copy(_item.Name, _layersFolder & "\" & _file, True)
                    Catch ex As Exception
                        Call AddGsGOErr("frmAutoPublish", "butImportLayers_Click", ex.Message)
                    End Try
                End If
                ' The tree is rebuilt inside the loop, once per checked item, so the folder lookup
                ' below sees the file just copied.
                Call BuildTree()

                'expand the new folder
                _node = TreeView1.Nodes.Find(_layersFolder, True)
                ' Find matches node keys (Name) across all descendants; a folder node is found
                ' only if its key equals the full folder path built above.
                If _node.Length > 0 Then
                    TreeView1.SelectedNode = _node(0)
                    _node(0).Expand()
                End If
            Next _item

        End If

        _browse.Dispose()
        _browse = Nothing

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Deletes the file whose path is the selected node's key, then removes that node. If the
    ''' delete throws, the node stays and the error is logged. With no selection, the resulting
    ''' exception is logged as well.
    ''' </summary>
    Private Sub butDeleteLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteLayer.Click

        Dim _filename As String

        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        Try
            _filename = TreeView1.SelectedNode.Name

            File.Delete(_filename)
            TreeView1.Nodes.Remove(TreeView1.SelectedNode)
        Catch ex As Exception
            Call AddGsGOErr("frmAutoPublish", "butDeleteLayer_Click", ex.Message)
        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds the user's Settings string from the two restriction boxes, each part lower-cased and
    ''' ending in "|". For example, only publishing checked with "Admins" gives
    ''' "publishsecurity=admins|". Both unchecked gives an empty string.
    ''' </summary>
    Private Sub butSaveSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveSecurity.Click

        Dim _security As String

        _security = ""
        If chkRestrictProcesses.Checked = True Then
            _security = _security & "processsecurity=" & txtRestrictProcesses.Text.ToLower & "|"
        End If
        If chkRestrictPublishing.Checked = True Then
            _security = _security & "publishsecurity=" & txtRestrictPublishing.Text.ToLower & "|"
        End If

        ' The whole Settings value is replaced, not merged, before the user container is updated.
        g_Blob.GoUser.Settings = _security
        Call g_Blob.UpdateGoContainer(g_Blob.GoUser)


    End Sub

    ''' <summary>
    ''' Rebuilds the two publishing lists from the checked layer nodes and writes each list to its
    ''' own preferences file for the current user.
    ''' </summary>
    Private Sub butSaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveList.Click

        Dim _filename As String
        Dim _proj As GalveRio.GoProjectEntity
        Dim _item As String
        Dim _list As String
        Dim _row As Object
        Dim _node, _node2 As TreeNode


        Try
            ' While a publish run is active the lists are not rebuilt; the existing lists are only
            ' rewritten to disk.
            If m_PubRunning = False Then
                'clear list
                m_PubList.Clear()

                'iterate tree nodes 
                For Each _row In TreeView1.Nodes.Item(1).Nodes
                    ' Children of root node 1 are project nodes whose Tag is the project entity.
                    ' Each one is reset to white and unchecked, then turned green and checked
                    ' again if any of its layers is checked. _row is an Object, so these members
                    ' are late-bound.
                    _row.backcolor = Color.White
                    _row.checked = False
                    _proj = _row.tag
                    For Each _node In _row.nodes
                        If _node.Checked Then
                            _node.BackColor = Color.LightGreen
                            _node.Parent.BackColor = Color.LightGreen
                            _node.Parent.Checked = True
                            ' Each entry is "GoProjectID|path", lower-cased, with the Documents
                            ' folder replaced by "...". Example: "12|...\dalnerex
                            ' go\manager\gsgo\...\roads.shp".
                            _filename = _node.Name.ToLower.Replace(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments).ToLower, "...")
                            m_PubList.Add(_proj.GoProjectID & "|" & _filename)
                        Else
                            _node.BackColor = Color.White
                        End If
                    Next _node
                Next _row

                ' The second list is built from root node 0 in the same way and with the same
                ' entry format.
                m_PubList2.Clear()
                'iterate tree nodes 
                For Each _row In TreeView1.Nodes.Item(0).Nodes
                    _row.backcolor = Color.White
                    _row.checked = False
                    _proj = _row.tag
                    For Each _node2 In _row.nodes
                        If _node2.Checked Then
                            _node2.BackColor = Color.LightGreen
                            _node2.Parent.BackColor = Color.LightGreen
                            _node2.Parent.Checked = True
                            _filename = _node2.Name.ToLower.Replace(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments).ToLower, "...")
                            m_PubList2.Add(_proj.GoProjectID & "|" & _filename)
                        Else
                            _node2.BackColor = Color.White
                        End If
                    Next _node2
                Next _row
            End If

            'save list to file
            _list = ""
            ' Each entry ends with CRLF; an empty list writes an empty file.
            For Each _item In m_PubList
                _list = _list & _item & vbCrLf
            Next _item

            ' The file is named "<GoUID>_Publishing1.txt". ASCII encoding turns any non-ASCII
            ' character in a path into "?".
            File.WriteAllText(CheckforSlash(g_RootData) & "common\preferences\" & g_Blob.GoUser.GoUID & "_Publishing1.txt", _list, System.Text.Encoding.ASCII)

            'save list to file
            _list = ""
            For Each _item In m_PubList2
                _list = _list & _item & vbCrLf
            Next _item

            File.WriteAllText(CheckforSlash(g_RootData) & "common\preferences\" & g_Blob.GoUser.GoUID & "_Publishing2.txt", _list, System.Text.Encoding.ASCII)


        Catch ex As Exception
            Call AddGsGOErr("frmAutoPublish", "butSaveList", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Refills the cached-map list each time it opens, with one entry per subfolder of the local
    ''' Cache folder.
    ''' </summary>
    Private Sub cboCachedMaps_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCachedMaps.DropDown

        Dim _dirs() As String
        Dim _dir As String
        Dim _path As String
        Dim _name As String
        Dim _sub As String

        cboCachedMaps.Items.Clear()

        _path = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        _path = _path & "\DalneRex Go\Cache"
        ' The cache folder is passed to CreateFolder before it is listed.
        CreateFolder(_path)

        'get directories in path
        _dirs = System.IO.Directory.GetDirectories(_path)

        For Each _dir In _dirs

            'get file name
            Call GetFileName(_dir, _name, _sub)

            cboCachedMaps.Items.Add(_name)

        Next _dir

    End Sub

    ''' <summary>
    ''' Lists the level subfolders of the chosen cached map and builds the tile URL template for it.
    ''' </summary>
    Private Sub cboCachedMaps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCachedMaps.SelectedIndexChanged

        Dim _dirs() As String
        Dim _dir As String
        Dim _path As String
        Dim _name As String
        Dim _ext As String

        CheckedListBox1.Items.Clear()

        _path = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        _path = _path & "\DalneRex Go\Cache\" & cboCachedMaps.SelectedItem

        _dirs = System.IO.Directory.GetDirectories(_path)

        For Each _dir In _dirs
            Call GetFileName(_dir, _name, _ext)

            ' Val keeps only names starting with a positive number, so a "0" folder and
            ' non-numeric folders are skipped. For example, "7" is shown as "07" and "12" stays
            ' "12".
            If Val(_name) > 0 Then
                'pad zeros on the left of name
                _name = _name.PadLeft(2, "0")

                CheckedListBox1.Items.Add(_name)
            End If

        Next _dir

        ' The template uses the account GoUID and the lower-cased map name, with {z}/{x}/{y} left
        ' for the tile client.
        txtURL.Text = " https://tiles.example/" & g_Blob.GoUID & "-pub/tile/" & cboCachedMaps.SelectedItem.ToString.ToLower & "/{z}/{x}/{y}.png"

    End Sub

    ''' <summary>
    ''' Measures the checked levels, checks the total against the account quota, asks for
    ''' confirmation, and then starts the upload through m_PubTiles.
    ''' </summary>
    Private Sub butPublishTiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPublishTiles.Click

        Dim _total As Integer
        Dim _volume As Double
        Dim _path As String
        Dim _item As Object
        Dim _dirs() As String
        Dim _dir As String
        Dim _files() As String
        Dim _file As String
        Dim _fileInfo As System.IO.FileInfo
        Dim _list As List(Of String)

        Try
            Application.DoEvents()

            _path = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            _path = _path & "\DalneRex Go\Cache\" & cboCachedMaps.Text

            For Each _item In CheckedListBox1.CheckedItems

                'iterate path to get total size
                If System.IO.Directory.Exists(_path & "\" & _item.trimstart("0")) Then
                    _dirs = System.IO.Directory.GetDirectories(_path & "\" & _item.trimstart("0"))
                    For Each _dir In _dirs
                        _files = System.IO.Directory.GetFiles(_dir)
                        For Each _file In _files
                            _total += 1
                            _fileInfo = New System.IO.FileInfo(_file)
                            ' FileInfo.Length is in bytes, so _volume and the quota comparison
                            ' below are byte totals.
                            _volume += _fileInfo.Length
                            _fileInfo = Nothing
                        Next _file
                    Next _dir
                End If
                GC.Collect()
            Next _item

        Catch ex As Exception
            Call AddGsGOErr("frmAutoPublish", "butPublishTiles_Click_1", ex.Message)
        End Try

        ' If measuring threw partway, _volume holds only the part summed so far. For example, with
        ' Storage 10,000, UsedStorage 9,000 and _volume 1,500, 10,500 exceeds the quota and
        ' nothing is published.
        If _volume + g_Blob.GoUser.UsedStorage > g_Blob.GoUser.Storage Then
            'send error it exceeds available
            ShowMessageGo(False, "Volume of tiles would exceed available storage (" & Format(g_Blob.GoUser.Storage, "0,000") & "). " & vbCrLf _
            & "Count = " & Format(_total, "0,000") & vbCrLf _
            & "Size = " & Format(_volume, "0,000"))
            Exit Sub

        Else
            'confirm they want to publish
            If ShowMessageGo(True, "Tile Count = " & Format(_total, "0,000") & vbCrLf _
                            & "Size = " & Format(_volume, "0,000") & vbCrLf _
                            & "Total Storage Used after Publish = " & Format(g_Blob.GoUser.UsedStorage + _volume, "0,000") & vbCrLf _
                            & "Account Storage = " & Format(g_Blob.GoUser.Storage, "0,000") & vbCrLf _
                            & "Do you want to continue?") = False Then
                Exit Sub
            End If
        End If


        ' The upload starts only when the publishing container has been created; otherwise only
        ' the failure status is shown.
        If g_Blob.CreatePubContainer Then

            'populate available space
            txtSpaceAvailable.Text = (g_Blob.GoUser.Storage - g_Blob.GoUser.UsedStorage).ToString
            txtSpaceAvailable.Tag = txtSpaceAvailable.Text

            ' The level names are copied still padded (for example "07") into a plain list before
            ' being passed to PublishTiles.
            _list = New List(Of String)
            For Each _item In CheckedListBox1.CheckedItems
                _list.Add(_item)
            Next _item

            ' The button stays disabled until PubProcessComplete re-enables it.
            butPublishTiles.Enabled = False
            txtTileStatus.Text = "Started..."

            _path = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            _path = _path & "\DalneRex Go\Cache\" & cboCachedMaps.Text

            m_PubTiles.PublishTiles(_path, _list)
        Else
            txtTileStatus.Text = "Failed to start..."
        End If
    End Sub

    Private Sub butCancelTiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancelTiles.Click

        m_PubTiles.CancelPublishing()

    End Sub

    Private Sub butCancelDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancelDelete.Click

        m_DeleteTiles.CancelDeleting()

    End Sub

    ''' <summary>
    ''' Adds the size from a delete update to the baseline kept in txtSpaceAvailable2.Tag. For
    ''' example, Tag "1000" and argSize 200 show "1200".
    ''' </summary>
    Private Sub DeleteTileStatus(ByVal argFile As String, ByVal argSize As Double)

        argFile = argFile.ToLower()

        txtDeleteStatus.Text = "Running " & argFile
        txtSpaceAvailable2.Text = (Val(txtSpaceAvailable2.Tag) + argSize).ToString()

    End Sub

    ''' <summary>
    ''' Shortens the path by replacing the Documents folder with "...". argSize is subtracted from
    ''' the Tag baseline. For example, Tag "5000" and CurSize 1200 show "3800", so the value passed
    ''' must be the total so far.
    ''' </summary>
    Private Sub UpdateTileStatus(ByVal argFile As String, ByVal argSize As Double)

        argFile = argFile.ToLower.Replace(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments).ToLower, "...")

        txtTileStatus.Text = "Running " & argFile
        txtSpaceAvailable.Text = (Val(txtSpaceAvailable.Tag) - argSize).ToString()


    End Sub

    ''' <summary>
    ''' Runs for both finish and cancel. The final remaining space and the user's storage update
    ''' both use CurSize, so a cancelled run still records the size it reached.
    ''' </summary>
    Private Sub m_PubTiles_PubProcessComplete(ByVal argCancelled As Boolean) Handles m_PubTiles.PubProcessComplete

        butPublishTiles.Enabled = True

        If argCancelled = False Then
            txtTileStatus.Text = "Process Complete"
        Else
            txtTileStatus.Text = "Process Cancelled"
        End If
        txtSpaceAvailable.Text = (Val(txtSpaceAvailable.Tag) - m_PubTiles.CurSize).ToString()

        g_Blob.UpdateUserSpace(m_PubTiles.CurSize)

    End Sub

    ''' <summary>
    ''' Checks every cached level.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim _a As Integer

        For _a = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(_a, True)
        Next _a

    End Sub

    ''' <summary>
    ''' Unchecks every cached level.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim _a As Integer

        For _a = 0 To CheckedListBox1.Items.Count - 1
            CheckedListBox1.SetItemChecked(_a, False)
        Next _a

    End Sub

    ''' <summary>
    ''' The percentage is not used; the status is refreshed from the current file and size of
    ''' m_PubTiles.
    ''' </summary>
    Private Sub m_PubTiles_PubProgressPCT(ByVal argPCT As Integer) Handles m_PubTiles.PubProgressPCT

        Call UpdateTileStatus(m_PubTiles.CurFile, m_PubTiles.CurSize)

    End Sub

    ''' <summary>
    ''' Applies the same count and size walk as publishing to the checked local levels, with no
    ''' quota check and unformatted numbers.
    ''' </summary>
    Private Sub butProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butProperties.Click

        Dim _total As Integer
        Dim _volume As Double
        Dim _path As String
        Dim _item As Object
        Dim _dirs() As String
        Dim _dir As String
        Dim _files() As String
        Dim _file As String
        Dim _fileInfo As System.IO.FileInfo

        Try
            Application.DoEvents()

            _path = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            _path = _path & "\DalneRex Go\Cache\" & cboCachedMaps.Text

            For Each _item In CheckedListBox1.CheckedItems

                'iterate path to get total size
                If System.IO.Directory.Exists(_path & "\" & _item.trimstart("0")) Then
                    _dirs = System.IO.Directory.GetDirectories(_path & "\" & _item.trimstart("0"))
                    For Each _dir In _dirs
                        _files = System.IO.Directory.GetFiles(_dir)
                        For Each _file In _files
                            _total += 1
                            _fileInfo = New System.IO.FileInfo(_file)
                            _volume += _fileInfo.Length
                            _fileInfo = Nothing
                        Next _file
                    Next _dir
                End If
                GC.Collect()
            Next _item

        Catch ex As Exception
            Call AddGsGOErr("frmAutoPublish", "butProperties_Click_1", ex.Message)
        End Try

        ShowMessageGo(False, "Count = " & _total.ToString & vbCrLf & "Size = " & _volume.ToString)

    End Sub


    ''' <summary>
    ''' Lists the map folders under "tile" in the published blob storage, showing "%20" as a space.
    ''' </summary>
    Private Sub cboCloudMaps_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCloudMaps.DropDown
        Dim _list As List(Of String)
        Dim _item As String

        Try

            cboCloudMaps.Items.Clear()

            _list = g_Blob.QueryBlobsFoldersPub("tile")

            For Each _item In _list
                _item = _item.Replace("%20", " ")
                cboCloudMaps.Items.Add(_item)
            Next _item

        Catch ex As Exception
            Call AddGsGOErr("frmAutoPublish", "cboCloudMaps_DropDown", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Lists the level folders of the chosen cloud map, padded to two digits, and builds the URL
    ''' template from the "tile/&lt;map&gt;" path.
    ''' </summary>
    Private Sub cboCloudMaps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCloudMaps.SelectedIndexChanged

        Dim _path As String
        Dim _list As List(Of String)
        Dim _item As String

        Try

            CheckedListBox2.Items.Clear()

            _path = "tile/" & cboCloudMaps.SelectedItem

            _list = g_Blob.QueryBlobsFoldersPub(_path)

            For Each _item In _list
                _item = _item.PadLeft(2, "0")
                CheckedListBox2.Items.Add(_item)
            Next _item

            txtURL2.Text = " https://tiles.example/" & g_Blob.GoUID & "-pub/" & _path & "/{z}/{x}/{y}.png"

        Catch ex As Exception
            Call AddGsGOErr("frmAutoPublish", "cboCloudMaps_SelectedIndexChanged", ex.Message)
        End Try

    End Sub

    Private Sub chkAll2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll2.Click

        Dim _a As Integer

        For _a = 0 To CheckedListBox2.Items.Count - 1
            CheckedListBox2.SetItemChecked(_a, True)
        Next _a

    End Sub

    Private Sub butUnchkall2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUnchkall2.Click

        Dim _a As Integer

        For _a = 0 To CheckedListBox2.Items.Count - 1
            CheckedListBox2.SetItemChecked(_a, False)
        Next _a

    End Sub

    ''' <summary>
    ''' Sums the count and byte length of the blobs under each checked cloud level, one level folder
    ''' and then one subfolder at a time.
    ''' </summary>
    Private Sub butProperties2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butProperties2.Click

        Dim _total As Integer
        Dim _volume As Double
        Dim _path As String
        Dim _list As List(Of String)
        Dim _item As Object
        Dim _file As String
        Dim _blobs As List(Of GalveRio.GoCloudBlob)
        Dim _blob As GalveRio.GoCloudBlob


        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            _path = "tile/" & cboCloudMaps.Text

            For Each _item In CheckedListBox2.CheckedItems

                'iterate path to get total size
                _list = g_Blob.QueryBlobsFoldersPub(_path & "/" & _item.trimstart("0"))   'get folders under the level

                For Each _file In _list

                    ' The blob query takes the level without its padding, as the folder query does.
                    _blobs = g_Blob.QueryBlobsPub(_path & "/" & _item.trimstart("0") & "/" & _file)

                    For Each _blob In _blobs
                        _total += 1
                        ' The blob's reported Length is converted to Double so that large totals
                        ' add up in _volume.
                        _volume += CDbl(_blob.Blob.Properties.Length)
                    Next _blob

                Next _file

                GC.Collect()
            Next _item

        Catch ex As Exception
            Call AddGsGOErr("frmAutoPublish", "butProperties2_Click", ex.Message)
        End Try

        ' The cursor is reset before the result is shown, including after a logged error.
        Me.Cursor = Cursors.Default
        ShowMessageGo(False, "Count = " & _total.ToString & vbCrLf & "Size = " & _volume.ToString)

    End Sub

#End Region

End Class
