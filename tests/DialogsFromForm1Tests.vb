Imports System.Windows.Forms
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports JaldeLix
Imports JaldeLix.GalveRio
Imports Xunit

''' <summary>
''' The dialogs that Form1, its hosted tools and its map open, each run from the job that opens it
''' and checked by what that caller reads back (OK against Cancel).
''' </summary>
<Collection("JaldeLix globals")>
Public Class DialogsFromForm1Tests

    ''' <summary>
    ''' Export Shapefiles of the snapshots (Form1.SqlSetupSnapshots): frmExportSettings' Cancel exports nothing; OK
    ''' exports the checked snapshot and frmExportComplete opens on the new export folder.
    ''' </summary>
    <Fact>
    Public Sub ExportSettingsCancelStopsOkShowsExportComplete()
        Using main As Form1 = StartForm1()
            Dim ds As New DataSet
            With ds.Tables.Add("hydrants")
                .Columns.Add("muid_g", GetType(String))
                .Columns.Add("x1", GetType(Double))
                .Columns.Add("y1", GetType(Double))
                .Rows.Add("h1", -84.5, 38.0)
            End With
            Dim file As String = IO.Path.Combine(NewFolder(), "hydrants.xml")
            ds.WriteXml(file, XmlWriteMode.WriteSchema)
            Dim itm As ListViewItem = main.ListView6.Items.Add("Hydrants")
            itm.Name = file
            itm.SubItems.Add("point")
            itm.Checked = True

            Dim completed As frmExportComplete = Nothing
            Dim folder As String = ""
            WhenShown(Of frmExportComplete)(Sub(c)
                                                completed = c
                                                folder = c.m_Folder
                                            End Sub)
            ' Its .dbf needs Jet OLE DB, which Mono lacks: the export says so in a message box
            Dim told As Timer = Answering(Sub(x) If x.GetType().Name = "MessageBoxForm" Then x.Close())
            ' Earlier exports of today hold every millisecond stamp
            Dim earlier As String() = Enumerable.Range(0, 1000).Select(Function(ms) Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "/DalneRex Go/Export/ShapeFiles/exp-" & Now.Year & "-" & Now.Month & "-" & Now.Day & "-" & ms).ToArray()
            Dim made As String() = earlier.Where(Function(d) Not IO.Directory.Exists(d)).ToArray()
            For Each d As String In made : IO.Directory.CreateDirectory(d) : Next
            For Each ok As Boolean In {False, True}
                WhenShown(Of frmExportSettings)(Sub(f)
                                                    f.CheckBox1.Checked = True
                                                    f.ComboBox1.SelectedIndex = 1
                                                    If ok Then f.Button2.PerformClick() Else f.Button1.PerformClick()
                                                End Sub)
                CallPrivate(main, "butExportShpSS_Click", main.butExportShpSS, EventArgs.Empty)
                Application.DoEvents()
                If ok Then
                    Assert.NotNull(completed)
                    Assert.Contains("exp-", folder)
                    Assert.True(IO.Directory.Exists(folder))
                    Assert.DoesNotContain(folder.Replace("\", "/"), earlier)
                Else
                    Assert.Null(completed)
                End If
            Next
            told.Dispose()
            For Each d As String In made : IO.Directory.Delete(d) : Next
        End Using
    End Sub

    ''' <summary>
    ''' To Mobile / Desktop: frmGeoSearchDeploy's Panel5 sits in Form1's panDeploy; Refresh lists the
    ''' project's layers and Deploy copies them to the folder given. The panel is built only for a
    ''' plan above Bronze, which a passed check sets.
    ''' </summary>
    <Fact>
    Public Sub GeoSearchDeployPanelCopiesTheProjectLayers()
        Dim bronze As Boolean = g_IsBronze
        g_IsBronze = False
        Using main As Form1 = StartForm1()
            g_IsBronze = bronze
            Dim deploy As frmGeoSearchDeploy = Field(Of frmGeoSearchDeploy)(main, "_m_Deploy")
            Assert.Same(main.panDeploy, deploy.Panel5.Parent)
            g_RootData = NewFolder()
            g_GoProject = New GoProjectEntity(g_GoUID, "p1")
            Dim layers As String = g_RootData & "\GsGo\" & g_Blob.GoUser.GoUID & "\p1\GeoSearchLayers"
            IO.Directory.CreateDirectory(layers)
            IO.File.WriteAllText(IO.Path.Combine(layers, "poles.gse.xml"), "<poles/>")
            CallPrivate(deploy, "butRefresh_Click", deploy.butRefresh, EventArgs.Empty)
            Dim target As String = NewFolder()
            deploy.txtFolder.Text = target
            Dim told As String = ""
            WhenShown(Of frmMessage)(Sub(f) told = f.label1.Text)
            CallPrivate(deploy, "butDeploy_Click", deploy.butDeploy, EventArgs.Empty)
            Assert.Equal("<poles/>", IO.File.ReadAllText(IO.Path.Combine(target, "poles.gse.xml")))
            Assert.Equal("1 layer(s) deployed to " & target, told)
        End Using
    End Sub

    ''' <summary>
    ''' Export XML's Browse (frmExportXML): the folder picked in frmPickFolder's tree comes back in
    ''' txtFolder on OK; Cancel leaves txtFolder as it was.
    ''' </summary>
    <Fact>
    Public Sub PickFolderGivesTheFolderOnOkOnly()
        Using exp As New frmExportXML
            For Each ok As Boolean In {False, True}
                exp.txtFolder.Text = "before"
                WhenShown(Of frmPickFolder)(Sub(f)
                                                f.TreeView1.SelectedNode = f.TreeView1.Nodes(0)
                                                If ok Then f.Button2.PerformClick() Else f.Button1.PerformClick()
                                            End Sub)
                CallPrivate(exp, "butBrowse_Click", exp.butBrowse, EventArgs.Empty)
                Assert.Equal(If(ok, Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "before"), exp.txtFolder.Text)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Publishing's Import Layers (frmAutoPublish): the layers checked in frmPickFolder's list are
    ''' copied into the project picked in the tree.
    ''' </summary>
    <Fact>
    Public Sub PickFolderImportsTheCheckedLayers()
        SignedIn()
        Dim manager As Boolean = g_IsManager
        g_IsManager = False
        Dim docs As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        g_RootData = docs & "\DalneRex Go\Manager"
        g_GoProject = New GoProjectEntity(g_GoUID, "p" & Guid.NewGuid().ToString("N").Substring(0, 8)) With {.Description = "Test project"}
        Dim layers As String = g_RootData & "\GsGo\" & g_GoUID & "\" & g_GoProject.GoProjectID & "\GeoSearchLayers"
        IO.Directory.CreateDirectory(layers)
        Dim source As String = IO.Path.Combine(docs, g_GoProject.GoProjectID & ".gse.xml")
        IO.File.WriteAllText(source, "<valves/>")
        Try
            Using pub As New frmAutoPublish
                CallPrivate(pub, "BuildTree")
                pub.TreeView1.SelectedNode = pub.TreeView1.Nodes(0).Nodes(0)
                WhenShown(Of frmPickFolder)(Sub(f)
                                                f.TreeView1.SelectedNode = f.TreeView1.Nodes(0)
                                                f.ListView1.Items(source).Checked = True
                                                f.Button2.PerformClick()
                                            End Sub)
                CallPrivate(pub, "butImportLayers_Click", pub.butImportLayers, EventArgs.Empty)
            End Using
            Assert.Equal("<valves/>", IO.File.ReadAllText(IO.Path.Combine(layers, g_GoProject.GoProjectID & ".gse.xml")))
        Finally
            IO.File.Delete(source)
            g_IsManager = manager
        End Try
    End Sub

    ''' <summary>
    ''' GPS2GIS "Update" with a SQLite target: the link picked in frmPickLink becomes the tool's
    ''' update link.
    ''' </summary>
    <Fact>
    Public Sub PickLinkSetsTheUpdateLink()
        Using main As Form1 = StartForm1()
            main.cboConnection.Text = "SQLite Layers"
            Using gps As New frmGPS2GIS
                WhenShown(Of frmPickLink)(Sub(f)
                                              f.cboUpdateLink.SelectedIndex = 1
                                              f.Button2.PerformClick()
                                          End Sub)
                gps.radWFUpdate.Checked = True
                Assert.Equal(" LINKID", gps.cboUpdateLink.Text)
                Assert.True(gps.cboUpdateLink.Enabled)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Field Projects (frmFieldProjects) on a new machine: Save keeps one file under the project's
    ''' name, saved again or renamed.
    ''' </summary>
    <Fact>
    Public Sub FieldProjectSavedUnderItsNameOnly()
        SignedIn()
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "DalneRex Go", "FieldProjects")
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        Try
            Using fp As New frmFieldProjects
                fp.Show()
                fp.Button1.PerformClick()
                fp.ListView1.Items(0).Selected = True
                For Each name As String In {"Hydrants", "Hydrants", "Valves"}
                    fp.txtName.Text = name
                    fp.Button3.PerformClick()
                    Assert.Equal({name & ".amd"}, IO.Directory.GetFiles(folder).Select(Function(f) IO.Path.GetFileName(f)))
                Next
            End Using
        Finally
            ' Saved projects can't be read back here (placeholder keys), so none is left for the next test
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>The map's Find: the lat/lon given in frmFindonMap places the pick point there at zoom 4.</summary>
    <Fact>
    Public Sub FindOnMapPlacesThePickPoint()
        Dim main As Form1 = Nothing
        Dim map As frmZMap = OpenMap(main)
        Try
            WhenShown(Of frmFindonMap)(Sub(f)
                                           f.TextBox1.Text = "38"
                                           f.TextBox2.Text = "-84.5"
                                           f.Button2.PerformClick()
                                       End Sub)
            map.butFind.PerformClick()
            Dim pick As GMapMarker = map.m_PickPnt
            Assert.True(pick.IsVisible)
            Assert.Equal(New PointLatLng(38, -84.5), pick.Position)
            Assert.StartsWith("Location", pick.ToolTipText)
            Assert.Equal(4, map.MainMap.Zoom)
        Finally
            main.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A left click on a measurement's label opens frmEditNotes with its text and line colour; OK
    ''' applies the new text, colour and width, and Delete removes the label and its line.
    ''' </summary>
    <Fact>
    Public Sub EditNotesChangesOrDeletesTheLine()
        Dim main As Form1 = Nothing
        Dim map As frmZMap = OpenMap(main)
        Try
            Dim ref As GMapOverlay = Field(Of GMapOverlay)(map, "m_RefOverlay")
            Dim center As PointLatLng = map.MainMap.Position
            Dim route As New GMapRoute(New List(Of PointLatLng) From {center, New PointLatLng(center.Lat + 0.001, center.Lng)}, "line_1")
            route.Stroke = New Drawing.Pen(Drawing.Color.Red, 2)
            ref.Routes.Add(route)
            Dim label As New GMapMarkerGoogleGreen(center) With {.Tag = "line_1", .ToolTipText = "Length (FT) 10"}
            ref.Markers.Add(label)
            Dim p As Drawing.Point = map.MainMap.FromLatLngToLocal(center)
            Dim click As New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)

            Dim shown As String = ""
            WhenShown(Of frmEditNotes)(Sub(f)
                                           shown = f.TextBox1.Text & "|" & f.ComboBox1.Text & "|" & f.NumericUpDown1.Value
                                           f.TextBox1.Text = "Main St"
                                           f.ComboBox1.Text = "Cyan"
                                           f.NumericUpDown1.Value = 5
                                           f.Button2.PerformClick()
                                       End Sub)
            CallPrivate(map, "MainMap_MouseUp", map.MainMap, click)
            Assert.Equal("Length (FT) 10|Red|2", shown)
            Assert.Equal("Main St", label.ToolTipText)
            Assert.Equal(Drawing.Color.Cyan.ToArgb, route.Stroke.Color.ToArgb)
            Assert.Equal(5.0F, route.Stroke.Width)

            WhenShown(Of frmEditNotes)(Sub(f) f.butDelete.PerformClick())
            CallPrivate(map, "MainMap_MouseUp", map.MainMap, click)
            Assert.Empty(ref.Markers)
            Assert.Empty(ref.Routes)
        Finally
            main.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The view tools' "Add to expression" opens the expression builder with the condition; the
    ''' view filter then keeps the rows the builder's WHERE expression matches.
    ''' </summary>
    <Fact>
    Public Sub AddToExpressionOpensTheBuilderAndFilters()
        Using main As Form1 = StartForm1()
            Dim dt As New DataTable("vwHydrant")
            dt.Columns.Add("gsstreet", GetType(String))
            dt.Rows.Add("MAIN ST") : dt.Rows.Add("MAPLE AVE") : dt.Rows.Add("OAK ST")
            main.DataGridView1.DataSource = dt
            main.cboViewCols.Items.Add("gsstreet") : main.cboViewCols.SelectedIndex = 0 : main.cboViewOper.Text = "StartsWith" : main.cboViewValues.Text = "MA"
            main.butAddtoExpression.PerformClick()
            main.cboViewOper.Text = "Contains" : main.cboViewValues.Text = "ST"
            main.butAddtoExpression.PerformClick()
            Dim builder As ZalraDor.frmExpressionBuilder = Application.OpenForms.OfType(Of ZalraDor.frmExpressionBuilder)().Single()
            Assert.Equal("gsstreet like 'MA%' and gsstreet like '%ST%'", builder.GetWhereExpression())
            main.butViewFilter.PerformClick()
            Assert.Equal("where gsstreet like 'MA%' and gsstreet like '%ST%'", main.butViewFilter.Tag)
            Assert.Equal(1, main.DataGridView1.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
            builder.Close()
        End Using
    End Sub

    ''' <summary>
    ''' The view filter without the builder: "&gt;" compares text cells lower-cased like the value,
    ''' and "Is Empty" on a number column keeps only its null cells.
    ''' </summary>
    <Fact>
    Public Sub ViewFilterComparesTextCaselessAndFindsEmptyNumbers()
        Using main As Form1 = StartForm1()
            Dim dt As New DataTable("vwHydrant")
            dt.Columns.Add("gsstreet", GetType(String))
            dt.Columns.Add("size", GetType(Integer))
            dt.Rows.Add("MAIN ST", 6) : dt.Rows.Add("OAK ST", DBNull.Value)
            main.DataGridView1.DataSource = dt
            main.cboViewCols.Items.Add("gsstreet") : main.cboViewCols.SelectedIndex = 0 : main.cboViewOper.Text = ">" : main.cboViewValues.Text = "n"
            main.butViewFilter.PerformClick()
            Assert.Equal({"OAK ST"}, main.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("gsstreet").Value)))
            main.DataGridView1.DataSource = dt
            main.cboViewCols.Items.Add("size") : main.cboViewCols.SelectedIndex = 1 : main.cboViewOper.Text = "Is Empty" : main.cboViewValues.Text = ""
            main.butViewFilter.PerformClick()
            Assert.Equal({"OAK ST"}, main.DataGridView1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("gsstreet").Value)))
        End Using
    End Sub

    ''' <summary>
    ''' Print Selected on an inspection layer (the Workflows node HydrantInspection): frmPickTable offers
    ''' the workflow's inspection template (Hydrant_Inspection_0), not its feature template.
    ''' </summary>
    <Fact>
    Public Sub PrintPickOffersTheInspectionTemplateOfAnInspectionLayer()
        Dim offered As String() = Nothing
        Using main As Form1 = StartForm1()
            main.TreeView2.SelectedNode = main.TreeView2.Nodes.Add("lyrHydrantInspection", "HydrantInspection")
            g_RootData = NewFolder()
            g_RootMediaMapFolder = NewFolder()
            g_RootWebIDPath = IO.Path.Combine(NewFolder(), "web")
            For Each kind As String In {"Inspection", "Feature"}
                Dim templates As String = IO.Path.Combine(IO.Path.GetDirectoryName(g_RootWebIDPath), "wfprinttemplates", kind)
                IO.Directory.CreateDirectory(templates)
                IO.File.WriteAllText(IO.Path.Combine(templates, "Hydrant_" & kind & "_0.wfprint.xml"), "<x/>")
            Next
            main.DataGridView1.DataSource = Nothing
            main.DataGridView1.Columns.Clear()
            main.DataGridView1.Columns.Add("muid_g", "muid_g")
            main.DataGridView1.Rows.Add("m-1")
            main.DataGridView1.Rows(0).Selected = True
            WhenShown(Of ZalraDor.frmPickTable)(Sub(d)
                                                   offered = d.ListBox1.Items.Cast(Of Object).Select(Function(i) i.ToString).ToArray()
                                                   d.Button1.PerformClick()
                                               End Sub)
            CallPrivate(main, "butPrintSelected_Click", main, EventArgs.Empty)
        End Using
        Assert.Contains("WF Inspection Template", offered)
        Assert.DoesNotContain("WF Feature Template", offered)
    End Sub

End Class
