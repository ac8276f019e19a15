Imports System.Windows.Forms
Imports Xunit
Imports JaldeLix
Imports JaldeLix.GalveRio

''' <summary>
''' The terrain profile (frmProfile), hosted in Form1's Profile tab as StartUpStandard puts it there,
''' run on a line pasted into its grid over an ASCII DEM in the user's DEMs folder.
''' </summary>
Public Class ChartTests

    ''' <summary>
    ''' A line running north, profiled every 200 ft over a DEM whose rows rise 10 ft each 100 ft north:
    ''' the list gives each station, the elevation of the DEM cell under it and the slope between them.
    ''' </summary>
    <Fact>
    Public Sub ProfileOverAsciiDemListsTheCellElevations()
        ' Behind the sign-in, with a project picked as GetProjects picks it (the profile reads its map settings when Form1 makes it)
        g_RootWebIDPath = NewFolder()
        g_GoProject = New GoProjectEntity("uid", "p1") With {.MapSyncType = "gs"}
        Dim main As Form1 = StartForm1()
        Dim profile As frmProfile = Field(Of frmProfile)(main, "m_Profile")
        ShowTabsOf(profile.Panel1)

        ' The DEM in Kentucky single-zone feet (the elevation source the profile projects to), its
        ' lower-left corner 200 ft west and 250 ft south of the line's start; row k from the bottom
        ' holds 800.5 + 10 k.
        Dim start() As PNT2D = NAD83PointstoKYSingleZone({New PNT2D With {.X = -84.5, .Y = 38.0}})
        Dim dems As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "DalneRex GO", "DEMs")
        Dim name As String = "profile-" & Guid.NewGuid().ToString("N")
        IO.Directory.CreateDirectory(dems)
        Dim grid As New List(Of String) From {"ncols 4", "nrows 14", "xllcorner " & (start(0).X - 200), "yllcorner " & (start(0).Y - 250), "cellsize 100", "NODATA_value -9999"}
        For k As Integer = 13 To 0 Step -1
            grid.Add(String.Join(" ", Enumerable.Repeat((800.5 + 10 * k).ToString, 4)))
        Next
        IO.File.WriteAllLines(IO.Path.Combine(dems, name & ".asc"), grid)
        IO.File.WriteAllText(IO.Path.Combine(dems, name & ".proj4"), "Kentucky Single Zone|+proj=lcc +lat_1=37.08333333333334 +lat_2=38.66666666666666 +lat_0=36.33333333333334 +lon_0=-85.75 +x_0=1500000 +y_0=1000000 +ellps=GRS80 +units=us-ft +no_defs")
        ' A DEM the profile can't read makes it ask whether to go on; No stops it.
        Dim refuse As Timer = EachShown(Of frmMessage)(Sub(m) m.Button1.PerformClick())
        Try
            Clipboard.SetText("wkt_geometry" & vbTab & "name" & vbNewLine & "LINESTRING(-84.5 38.0,-84.5 38.0027)" & vbTab & "A")
            profile.butNetPaste.PerformClick()
            profile.DataGridView10.Rows(0).Selected = True
            CallPrivate(profile, "cboAsciiDEM_DropDown", profile.cboAsciiDEM, EventArgs.Empty)
            profile.cboAsciiDEM.SelectedItem = name & ".asc"
            profile.butProfile.PerformClick()

            Dim rows = profile.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) String.Join(" ", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
            Assert.Equal({"1 0 820.5 ", "2 200 840.5 0.10", "3 400 860.5 0.10", "4 600 880.5 0.10", "5 800 900.5 0.10", "6 983 920.5 0.11"}, rows)
        Finally
            refuse.Dispose()
            IO.File.Delete(IO.Path.Combine(dems, name & ".asc"))
            IO.File.Delete(IO.Path.Combine(dems, name & ".proj4"))
            main.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The band merge joins krs1_image.xyz with the red, green and blue band files beside it, line by
    ''' line, into image_new.xyz: x, y, the DEM elevation (no DEM picked: 0.0), then red, green and blue.
    ''' </summary>
    <Fact>
    Public Sub BandMergeWritesTheRedGreenAndBlueBands()
        g_RootWebIDPath = NewFolder()
        g_GoProject = New GoProjectEntity("uid", "p1") With {.MapSyncType = "gs"}
        Dim main As Form1 = StartForm1()
        Dim profile As frmProfile = Field(Of frmProfile)(main, "m_Profile")
        ' The merge's folder is written "Dalnerex GO\DEMS" (the DEMs folder on Windows, where case doesn't count)
        Dim dems As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Dalnerex GO", "DEMS")
        IO.Directory.CreateDirectory(dems)
        Dim names As String() = {"krs1_image", "krs1_rband", "krs1_gband", "krs1_bband"}
        For i As Integer = 0 To 3
            IO.File.WriteAllLines(IO.Path.Combine(dems, names(i) & ".xyz"), {"100.5 200.25 " & (10 * i), "101.5 200.25 " & (10 * i + 1)})
        Next
        Try
            CallPrivate(profile, "Button1_Click", profile.Button1, EventArgs.Empty)
            Assert.Equal({"100.50 200.25 0.0 10 20 30", "101.50 200.25 0.0 11 21 31"}, IO.File.ReadAllLines(IO.Path.Combine(dems, "image_new.xyz")))
        Finally
            For Each n As String In names.Concat({"image_new"})
                IO.File.Delete(IO.Path.Combine(dems, n & ".xyz"))
            Next
            main.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rows copied with an id column first and a line break at the end, as a layer's grid copies
    ''' them, pasted into the profile's grid: each row is kept as copied. Profile pressed before
    ''' anything is pasted does nothing.
    ''' </summary>
    <Fact>
    Public Sub PasteOfRowsEndingInALineBreakFillsTheProfileGrid()
        g_RootWebIDPath = NewFolder()
        g_GoProject = New GoProjectEntity("uid", "p1") With {.MapSyncType = "gs"}
        Dim main As Form1 = StartForm1()
        Dim profile As frmProfile = Field(Of frmProfile)(main, "m_Profile")
        ShowTabsOf(profile.Panel1)
        Try
            profile.butProfile.PerformClick()
            Assert.Equal(Cursors.Default, main.Cursor)

            Clipboard.SetText("ogc_fid" & vbTab & "wkt_geometry" & vbTab & "name" & vbCrLf &
                              "1" & vbTab & "LINESTRING(-84.5 38.0,-84.5 38.0027)" & vbTab & "A" & vbCrLf &
                              "2" & vbTab & "LINESTRING(-84.4 38.0,-84.4 38.0027)" & vbTab & "B" & vbCrLf)
            profile.butNetPaste.PerformClick()
            Dim pasted As System.Data.DataTable = profile.DataGridView10.DataSource
            Dim rows = pasted.Rows.Cast(Of System.Data.DataRow).Select(Function(r) String.Join("|", r.ItemArray))
            Assert.Equal({"1|LINESTRING(-84.5 38.0,-84.5 38.0027)|A", "2|LINESTRING(-84.4 38.0,-84.4 38.0027)|B"}, rows)
        Finally
            main.Close()
        End Try
    End Sub

End Class
