''' <summary>
''' Lets the user pick zoom levels over a selected map area and hands them, one level at a time and
''' in ascending order, to a clsCacheTiles worker that writes into a named subfolder of the
''' Documents cache path. After construction, LoadForm (grid mode) or LoadFormTiles (tile-cache
''' mode) fills the folder list and a per-level table of scale and estimated tile count. Button1
''' starts the lowest checked level. Each ProcessComplete event records the written count and starts
''' the next higher checked level, so the checked rows act as a queue. m_GridBuilder, m_SelArea and
''' the checkbox states are read again at each start, so changing them mid-build affects the later
''' levels.
''' </summary>
Public Class frmBuildGrids

#Region "Class Level Declarations"

    Private m_xmlType As String = ""
    ''' <summary>
    ''' Area whose tiles are counted and built; when it is empty, the Load routines leave the level
    ''' table blank.
    ''' </summary>
    Private m_SelArea As GMap.NET.RectLatLng

    ''' <summary>
    ''' Declared WithEvents so that ProcessComplete and ProgressPCT are handled below; a new
    ''' instance is created on each Button1 click.
    ''' </summary>
    Private WithEvents m_TileBuilder As clsCacheTiles

    ''' <summary>
    ''' True for grid building, where the filter and CheckBox4 options are honoured; LoadFormTiles
    ''' sets it False, so StartWork is then always called with False and StartWorkFilter is never
    ''' used.
    ''' </summary>
    Private m_GridBuilder As Boolean = True

    ''' <summary>
    ''' Root under My Documents; each build writes to the subfolder named by cboFolders' text, and
    ''' Button2 clears grid files from that same subfolder.
    ''' </summary>
    Private m_Pth As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Cache"

#End Region

#Region "Form Routines"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim strLatLng As String
        Dim aryLatLng As String()

        With MainMap
            If g_IsManager Then
                .CacheLocation = g_RootWebIDPath & "\WebCache\"
            Else
                .CacheLocation = g_RootWebIDPath & "\WebCache\"
            End If

            ' The access mode is ServerOnly while settings are read and the position is set, then
            ' it switches to ServerAndCache once the provider is assigned.
            GMap.NET.GMaps.Instance.Mode = GMap.NET.AccessMode.ServerOnly

            .EmptyTileText = ""
            .EmptytileBrush = Brushes.Transparent
            .EmptyTileBorders = Pens.Transparent
            .EmptyMapBackground = Color.Transparent

            CheckforMapSettings(g_GoProject.GoProjectID())

            ' The setting is expected as "lat,lng"; Val reads the leading number of each part, so
            ' "39.1,-84.5" centres the map at 39.1, -84.5, while a value with no comma leaves the
            ' position unchanged.
            strLatLng = GetMapSetting("startuplatlng", "")
            If strLatLng <> "" Then
                aryLatLng = strLatLng.Split(","c)
                If aryLatLng.Length > 1 Then
                    .Position = New GMap.NET.PointLatLng(Val(aryLatLng(0)), Val(aryLatLng(1)))
                End If
            Else
                .Position = New GMap.NET.PointLatLng(38, -84)
            End If

            .MapProvider = GMap.NET.MapProviders.OpenStreetMapProvider.Instance
            GMap.NET.GMaps.Instance.Mode = GMap.NET.AccessMode.ServerAndCache

            ' Val gives 0 for a non-numeric setting, and that falls back to 18.
            .MaxZoom = CInt(Val(GetMapSetting("maxzoomlevel", "")))
            If .MaxZoom = 0 Then .MaxZoom = 18
            .MinZoom = 1

            ' A start level of 0 or 1, or a non-numeric one, opens the map at zoom 1; otherwise
            ' CDbl converts the setting directly.
            If Val(GetMapSetting("startuplevel", "")) < 2 Then
                .Zoom = 1
            Else
                .Zoom = CDbl(GetMapSetting("startuplevel", ""))
            End If
        End With

        ' SelectedIndexChanged for cboxml is wired here with AddHandler rather than a Handles
        ' clause.
        AddHandler cboxml.SelectedIndexChanged, AddressOf cboXML_SelectedIndexChanged

    End Sub

    Private Sub ShowMessageGo(ByVal argBool As Boolean, ByVal argMessage As String)

        ' Shown modally, so the caller waits until the user closes it; the form is disposed
        ' afterwards.
        Dim frm As New frmMessage
        frm.label1.Text = argMessage

        frm.ShowDialog()

        frm.Dispose()
        frm = Nothing

    End Sub

    Friend Sub LoadForm()

        Dim strDIR1 As String
        Dim strFIL1 As String

        Me.ListView1.Items.Clear()

        Dim areaSelect As GMap.NET.RectLatLng

        Dim aryD As String()
        CreateFolder(m_Pth)
        aryD = System.IO.Directory.GetDirectories(m_Pth)
        Dim lstItem As ListViewItem

        Dim tiles As List(Of GMap.NET.GPoint)
        Dim tilecount As Double
        Dim lvl As Double

        Dim sze As Double

        ' Existing subfolders are offered as build targets; for each path, the first value
        ' GetFileName returns is the one listed.
        For Each d As String In aryD
            GetFileName(d, strDIR1, strFIL1)
            Me.cboFolders.Items.Add(strDIR1)
        Next

        If Not g_FilterPolygon Is Nothing Then
            CheckBox1.Checked = True
            CheckBox2.Checked = True
            CheckBox2.Enabled = True
        Else
            CheckBox2.Enabled = False
        End If

        ' Proposes a fresh folder name; the user can type over it or pick an existing folder from
        ' the list.
        cboFolders.Text = "NewMap" & GenerateRandomNumber().ToString

        ' Without a selected area the level table stays empty.
        If m_SelArea.IsEmpty Then
            Return
        End If

        tiles = New List(Of GMap.NET.GPoint)()
        areaSelect = m_SelArea
        lvl = 8
        tilecount = 0
        ' get tiles
        tiles = MainMap.MapProvider.Projection.GetAreaTileList(areaSelect, CInt(lvl), 0)

        ' The level 8 count seeds the loop; GetAreaTileList returns every tile index that covers
        ' the area at that zoom.
        tilecount = tiles.Count

        ' Scale shown for level 8; it is halved at each level, so level 9 shows 1:1,155,581.1536.
        sze = 2311162.3072

        For i As Integer = 8 To 22
            lvl = i

            ' Below 500 tiles the exact list is recomputed; above that, the count is estimated as
            ' four times the previous level, since each tile splits into four at the next zoom.
            ' For example, 300 at one level is recomputed, and if the next level gives 600, the
            ' one after shows 2400 without listing any tiles.
            If tilecount < 500 Then
                tiles = MainMap.MapProvider.Projection.GetAreaTileList(areaSelect, CInt(lvl), 0)
                tilecount = tiles.Count
            Else
                tilecount = tilecount * 4
            End If

            lstItem = Me.ListView1.Items.Add(i.ToString)
            lstItem.SubItems.Add("1:" & Format(sze, "#,###,##0.0000"))
            lstItem.SubItems.Add(tilecount.ToString)
            ' The grid file name uses a two-digit level, for example 08.grid.csv; the last column
            ' stays blank for the status that ProcessComplete writes.
            lstItem.SubItems.Add(Format(i, "00") & ".grid.csv")
            lstItem.SubItems.Add("")

            sze = sze / 2

        Next

    End Sub
    Friend Sub LoadFormTiles()

        Dim strDIR1 As String
        Dim strFIL1 As String

        Me.Text = "Cache Map Tiles..."
        ' Switches the form to tile-cache mode and hides the grid-clearing button.
        m_GridBuilder = False
        Me.Button2.Visible = False
        Me.Button1.Text = "Cache Tiles"

        Dim areaSelect As GMap.NET.RectLatLng

        Dim aryD As String()
        aryD = System.IO.Directory.GetDirectories(m_Pth)
        Dim lstItem As ListViewItem

        Dim tiles As List(Of GMap.NET.GPoint)
        Dim tilecount As Double
        Dim lvl As Double

        Dim sze As Double

        For Each d As String In aryD
            GetFileName(d, strDIR1, strFIL1)
            Me.cboFolders.Items.Add(strDIR1)
        Next
        Me.CheckBox3.Visible = True
        Me.CheckBox3.Enabled = True

        If Not g_FilterPolygon Is Nothing Then
            CheckBox1.Checked = True
            CheckBox2.Checked = True
            CheckBox2.Enabled = True
        Else
            CheckBox2.Enabled = False
        End If

        ' The tick count gives a name that differs between calls.
        Me.cboFolders.Text = "NewMap" & DateTime.Now.Ticks.ToString

        ' Here the area is taken from the main map form's current selection.
        m_SelArea = g_mapForm.MainMap.SelectedArea

        If m_SelArea.IsEmpty Then
            Return
        End If

        tiles = New List(Of GMap.NET.GPoint)()
        areaSelect = m_SelArea
        lvl = 1
        tilecount = 0
        ' get tiles
        tiles = g_mapForm.MainMap.MapProvider.Projection.GetAreaTileList(areaSelect, CInt(lvl), 0)

        tilecount = tiles.Count

        ' Starting scale for level 1; it halves at each level, so level 2 shows
        ' 1:147,914,387.6500.
        sze = 295828775.3

        For i As Integer = 1 To 21
            lvl = i

            If tilecount < 500 Then
                tiles = g_mapForm.MainMap.MapProvider.Projection.GetAreaTileList(areaSelect, CInt(lvl), 0)
                tilecount = tiles.Count
            Else
                Try
                    tilecount = tilecount * 4
                Catch ex As Exception

                End Try
            End If

            lstItem = Me.ListView1.Items.Add(i.ToString)
            lstItem.SubItems.Add("1:" & Format(sze, "#,###,##0.0000"))
            lstItem.SubItems.Add(tilecount.ToString)
            ' Unlike LoadForm, file names here are not zero-padded, for example 5.grid.csv.
            lstItem.SubItems.Add(i.ToString & ".grid.csv")
            lstItem.SubItems.Add("")

            sze = sze / 2

        Next

    End Sub

    Private Sub frmBuildGrids_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

#End Region

#Region "Create Routines"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim strDir As String = ""
        ' The target folder is created first; if it still doesn't exist, no worker is started.
        strDir = m_Pth & "\" & Me.cboFolders.Text
        CreateFolder(strDir)

        Try

            If IO.Directory.Exists(strDir) Then

                ' Any previous worker is told to stop with KillWorker and dropped before a new one
                ' is created and configured.
                If m_TileBuilder Is Nothing Then
                    m_TileBuilder = New clsCacheTiles
                Else
                    m_TileBuilder.KillWorker()
                    m_TileBuilder = Nothing
                    m_TileBuilder = New clsCacheTiles
                End If
                m_TileBuilder.OverwriteTiles = Me.CheckBox3.Checked
                m_TileBuilder.UseFilterPolygon = Me.CheckBox2.Checked

                Me.Button1.Enabled = False
                Me.labLevel.Visible = True
                If m_GridBuilder Then
                    If Not Me.CheckBox2.Checked Then
                        ' Only the first checked row starts here, which is the lowest checked
                        ' level because rows are added in ascending order; ProcessComplete chains
                        ' the rest.
                        m_TileBuilder.StartWork(Me.cboFolders.Text, Me.MainMap.MapProvider, CInt(Me.ListView1.CheckedItems(0).Text), m_SelArea, Me.CheckBox4.Checked, "")
                    Else
                        m_TileBuilder.StartWorkFilter(Me.cboFolders.Text, Me.MainMap.MapProvider, CInt(Me.ListView1.CheckedItems(0).Text), m_SelArea, Me.CheckBox4.Checked, "")
                    End If
                Else
                    m_TileBuilder.StartWork(Me.cboFolders.Text, Me.MainMap.MapProvider, CInt(Me.ListView1.CheckedItems(0).Text), m_SelArea, False, "")
                End If
                Me.labLevel.Text = "Building Level: " & ListView1.CheckedItems(0).Text
                ListView1.CheckedItems(0).BackColor = Color.LightGreen
                Me.Cursor = Cursors.WaitCursor
                System.Windows.Forms.Application.DoEvents()
            End If

        Catch ex As Exception
            ' If no row is checked, CheckedItems(0) throws, and this block restores the cursor,
            ' the button and the label.
            Me.Cursor = Cursors.Default
            Me.Button1.Enabled = True
            Me.labLevel.Visible = False
        End Try

    End Sub

    Private Sub cboFolders_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFolders.SelectedIndexChanged

    End Sub
    Private Sub cboFolders_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFolders.TextChanged

    End Sub

#End Region


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Try
            Dim gridFolder As String = m_Pth & "\" & Me.cboFolders.Text
            If IO.Directory.Exists(gridFolder) Then
                Dim strFiles As String() = IO.Directory.GetFiles(gridFolder)
                Dim fil As String
                Dim blnFailed As Boolean = False
                For Each fil In strFiles
                    ' Only files ending in .grid.csv, matched case-insensitively, are removed;
                    ' other files in the folder stay.
                    If fil.ToLower.EndsWith(".grid.csv") Then
                        Try
                            IO.File.Delete(fil)
                        Catch ex As Exception
                            ' A failed delete doesn't stop the loop; the remaining files are still
                            ' tried.
                            blnFailed = True
                        End Try
                    End If
                Next
                ' The message reports whether every grid file was deleted.
                If blnFailed Then
                    ShowMessageGo(False, "Some grid files could not be deleted")
                Else
                    ShowMessageGo(False, "Grid files cleared")
                End If
            Else
                ShowMessageGo(False, "Directory not found")
            End If

        Catch ex As Exception

        End Try


    End Sub

#Region "Finished Routine"

    ''' <summary>
    ''' Walks the checked rows in order. The row matching the finished level gets the written-tile
    ''' count, and the first row with a higher level is started before the handler returns. Only
    ''' when no higher checked level remains does it report completion and reset the UI. For
    ''' example, with 10, 12 and 14 checked, finishing 10 starts 12, finishing 12 starts 14, and
    ''' finishing 14 ends the build.
    ''' </summary>
    Private Sub m_TileBuilder_ProcessComplete(ByVal argZoom As Integer) Handles m_TileBuilder.ProcessComplete
        Dim lItem As ListViewItem
        For Each lItem In Me.ListView1.CheckedItems
            If CInt(lItem.Text) = argZoom Then
                Dim strTiles As String
                If Me.CheckBox2.Checked Then
                    strTiles = "Filter  On: " & m_TileBuilder.GetWriteCnt.ToString & " Tiles Written "
                Else
                    strTiles = "Filter Off: " & m_TileBuilder.GetWriteCnt.ToString & " Tiles Written "
                End If
                lItem.SubItems(4).Text = strTiles

                lItem.BackColor = Color.White
            End If
            If CInt(lItem.Text) > argZoom Then
                ' Progress is reset for the new level before its ProgressPCT updates arrive.
                Me.ProgressBar1.Value = 0
                lItem.SubItems(4).Text = "Building..."
                If m_GridBuilder Then
                    If Not Me.CheckBox2.Checked Then
                        m_TileBuilder.StartWork(Me.cboFolders.Text, Me.MainMap.MapProvider, CInt(lItem.Text), m_SelArea, Me.CheckBox4.Checked, "")
                    Else
                        m_TileBuilder.StartWorkFilter(Me.cboFolders.Text, Me.MainMap.MapProvider, CInt(lItem.Text), m_SelArea, Me.CheckBox4.Checked, "")
                    End If
                Else
                    m_TileBuilder.StartWork(Me.cboFolders.Text, Me.MainMap.MapProvider, CInt(lItem.Text), m_SelArea, False, "")
                End If
                Me.labLevel.Text = "Building Level: " & lItem.Text
                lItem.BackColor = Color.LightGreen
                System.Windows.Forms.Application.DoEvents()
                Return
            End If

        Next

        ShowMessageGo(False, "Build process complete")
        Me.Cursor = Cursors.Default
        Me.Button1.Enabled = True
        Me.labLevel.Visible = False
        ' Clears the green highlight left on every row that was started.
        For Each lItem In Me.ListView1.Items
            lItem.BackColor = Color.White
        Next


    End Sub

#End Region

    Private Sub m_TileBuilder_ProgressPCT(ByVal argPCT As Integer) Handles m_TileBuilder.ProgressPCT
        ' Mirrors the worker's reported percentage onto the progress bar.
        Me.ProgressBar1.Value = argPCT
    End Sub

    Private Sub cboXML_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboxml.DropDown

        ' The list is rebuilt each time it opens, so it reflects the export folder's current .xml
        ' files.
        Me.cboxml.Items.Clear()
        Dim strF As String() = System.IO.Directory.GetFiles(g_ArcGISExportFolder)
        Dim f As String
        Dim strPth As String
        Dim strFil As String
        For Each f In strF
            GetFileName(f, strPth, strFil)
            ' The extension test runs on the full path and ignores case.
            If f.ToLower.EndsWith(".xml") Then
                Me.cboxml.Items.Add(strPth)
            End If
        Next

    End Sub
End Class
