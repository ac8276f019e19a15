Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports Xunit
Imports JaldeLix
Imports JaldeLix.GalveRio

''' <summary>
''' The workflow, report, media, editing and print jobs (issue 16), run from Form1 as the program
''' joins them: signed in, a project picked, the form opened by its button or menu item, its controls
''' used as the user would, and the cloud rows, database rows and files they leave checked.
''' </summary>
Public Class WorkflowJobsTests

    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>
    ''' Form1 behind the sign-in (the sign-in dialog refuses here and is closed; the account is left
    ''' as CheckAuthorization leaves it), with a new project of the account picked as GetProjects
    ''' picks it. The cloud tables the jobs read are made first, as an account in use has them.
    ''' </summary>
    Private Shared Function OpenForm1() As Form1
        Dim tables As CloudTableClient = CloudStorageAccount.Parse(Configuration.ConfigurationManager.AppSettings("GoStorageConnectionString")).CreateCloudTableClient()
        For Each table As String In {"goforms", "gopforms", "goreports", "godevices", "godevicelist", "goinbox"}
            tables.CreateTableIfNotExist(table)
        Next
        Dim main As Form1 = StartForm1()
        Dim blob As GsGoBlobService = g_Blob, acct As String = g_Acct
        Dim project As String = "p" & Guid.NewGuid().ToString("N").Substring(0, 8)
        blob.AddGoProject(project)
        Dim p As GoProjectEntity = blob.QueryGoProject(project)
        p.Description = "Test project" : p.IsActive = 1 : p.WebID = acct : p.OwnerWebID = acct : p.KeyWord = "Private Map" : p.MapSyncType = "ma"
        blob.UpdateGoProject(p)
        Handler(main, "GetProjects", Nothing)
        g_GoProject.MapSyncType = "ma"
        Application.DoEvents()
        Return main
    End Function

    Private Shared Sub Handler(target As Object, name As String, sender As Object, Optional e As EventArgs = Nothing)
        Dim m As MethodInfo = target.GetType().GetMethod(name, Flags)
        If m.GetParameters().Length = 0 Then m.Invoke(target, Nothing) Else m.Invoke(target, {sender, If(e, EventArgs.Empty)})
    End Sub

    Private Shared Function Field(Of T)(target As Object, name As String) As T
        Return CType(target.GetType().GetField(name, Flags).GetValue(target), T)
    End Function

    ''' <summary>
    ''' The workflow wizard set up as Form1's Wizard button sets it up (SetODBC with the workflow
    ''' database), shown modeless so that the test can use it, with one workflow chosen.
    ''' </summary>
    Private Shared Function OpenWizard(workflow As String) As WorkflowWizard
        Dim wizard As New WorkflowWizard
        wizard.SetODBC(New ODBCConnectionInfo With {.CS = GsGO_CS(False, "60")})
        wizard.Show()
        wizard.TabControl3.SelectedIndex = 0
        Application.DoEvents()
        For Each item As ListViewItem In wizard.ListView1.Items
            item.Selected = (item.Text = workflow)
        Next
        Application.DoEvents()
        Return wizard
    End Function

    ''' <summary>Adds a Text field through the wizard's field dialog.</summary>
    Private Shared Sub AddFormField(wizard As WorkflowWizard, name As String)
        ShowTabsOf(wizard.DataGridView1)
        Dim t As Timer = EachShown(Of frmEditField)(Sub(d)
                                                       d.txtName.Text = name
                                                       d.txtPrompt.Text = name & " prompt"
                                                       d.cboType.Text = "Text"
                                                       d.Button2.PerformClick()
                                                   End Sub)
        wizard.butAddField.PerformClick()
        t.Stop()
    End Sub

    Private Shared Function Workflows(sql As String, ParamArray values() As String) As DataTable
        Using cn As New Odbc.OdbcConnection(GsGO_CS(False, "60"))
            cn.Open()
            Dim cmd As New Odbc.OdbcCommand(sql, cn)
            For Each v As String In values
                cmd.Parameters.AddWithValue("p", v)
            Next
            Dim table As New DataTable
            table.Load(cmd.ExecuteReader())
            Return table
        End Using
    End Function

    ''' <summary>
    ''' A field form of workflow Hydrant, made in the wizard (Add, a field, Update), is stored in the
    ''' cloud with its definition and project assignment, and a new wizard reads it back.
    ''' </summary>
    <Fact>
    Public Sub WizardFormIsSavedToTheCloudAndReadBack()
        Dim main As Form1 = OpenForm1()
        Dim wizard As WorkflowWizard = OpenWizard("Hydrant")
        ShowTabsOf(wizard.lsvForms)
        wizard.butAdd.PerformClick()
        Application.DoEvents()
        AddFormField(wizard, "Height")
        wizard.txtName.Text = "Hydrant Check"
        For Each item As ListViewItem In wizard.ListView2.Items
            item.Checked = True
        Next
        Handler(wizard, "butUpdate_Click", wizard.butUpdate)
        wizard.Close()

        Dim stored As GoFormEntity = g_Blob.QueryGoForms(g_Acct).Single()
        Assert.Equal(g_Acct & ".Hydrant", stored.WorkflowID)
        Assert.Equal("Hydrant Check", g_Blob.QueryGoPForms(g_GoProject.GoProjectID).Single().FormName)
        wizard = OpenWizard("Hydrant")
        ShowTabsOf(wizard.lsvForms)
        Assert.Equal({"Hydrant Check"}, wizard.lsvForms.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        wizard.lsvForms.Items(0).Selected = False
        wizard.lsvForms.Items(0).Selected = True
        ShowTabsOf(wizard.DataGridView1)
        Assert.Equal({"Group1|Group", "Height|Text"}, wizard.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & "|" & r.Cells(2).Value))
        wizard.Close()
        main.Close()
    End Sub

    ''' <summary>A form of workflow Hydrant, given to the project, as the wizard stores one.</summary>
    Private Shared Function HydrantForm(ParamArray fields() As String) As String
        Dim id As String = Guid.NewGuid().ToString()
        Dim def As String = "<NewDataSet>" & String.Concat(fields.Select(Function(f, i) "<formdef><field>" & f & "</field><prompt>" & f & "</prompt><type>Text</type><list /><key>col" & (i + 1) & "</key></formdef>")) & "</NewDataSet>"
        g_Blob.AddGoForm(g_Acct, id)
        Dim form As GoFormEntity = g_Blob.QueryGoForm(g_Acct, id)
        form.FormName = "Hydrant Check" : form.FormDefinition = def : form.WorkflowID = g_Acct & ".Hydrant" : form.OfficeProcess = "Simple WF:vwHydrant|False|False"
        g_Blob.UpdateGoForm(form)
        g_Blob.AddGoPForm(g_GoProject.GoProjectID, id)
        g_Blob.UpdateGoPForm(New GoPFormEntity(g_GoProject.GoProjectID, id) With {.FormName = form.FormName, .FormDefinition = def, .WorkflowID = form.WorkflowID, .OfficeProcess = form.OfficeProcess})
        Return id
    End Function

    ''' <summary>
    ''' The exported workflow template (Export Template), kept among the user's templates under a
    ''' new name, makes a new workflow row and takes its forms into the new workflow. The tables and
    ''' views are SQL Server DDL, which the SQLite stand-in refuses.
    ''' </summary>
    <Fact>
    Public Sub WorkflowIsCreatedFromAnExportedTemplate()
        Dim main As Form1 = OpenForm1()
        Dim formID As String = HydrantForm("Height")
        Dim docs As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "DalneRex Go")
        Dim export As String = IO.Path.Combine(docs, "Export", "WorkFlowTemplates", "Hydrant")
        If IO.Directory.Exists(export) Then IO.Directory.Delete(export, True)
        Dim texts As New List(Of String)
        Dim answers As Timer = AnswerMessages(texts)
        Dim wizard As WorkflowWizard = OpenWizard("Hydrant")
        ShowTabsOf(wizard.llExportTemplate)
        wizard.llExportTemplate.GetType().GetMethod("OnLinkClicked", Flags).Invoke(wizard.llExportTemplate, {New LinkLabelLinkClickedEventArgs(wizard.llExportTemplate.Links(0))})

        Dim newName As String = "Poles" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim user As String = IO.Path.Combine(docs, "UserWorkflows", newName)
        For Each f As String In IO.Directory.GetFiles(export, "*", IO.SearchOption.AllDirectories)
            Dim target As String = user & f.Substring(export.Length)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
            IO.File.Copy(f, target)
        Next
        IO.File.AppendAllText(IO.Path.Combine(user, "Hydrant.ini"), "[NEWNAME]" & vbCrLf & newName & vbCrLf)
        Dim pick As Timer = EachShown(Of frmSelectWorkflow)(Sub(d)
                                                                d.RadioButton2.Checked = True
                                                                d.TreeView1.SelectedNode = d.TreeView1.Nodes.Cast(Of TreeNode).First(Function(n) n.Name.EndsWith(newName)).Nodes(0)
                                                                d.butOK.PerformClick()
                                                            End Sub)
        ShowTabsOf(wizard.butAddWF)
        wizard.butAddWF.PerformClick()
        pick.Stop() : answers.Stop()
        wizard.Close()
        main.Close()
        IO.Directory.Delete(user, True)

        Assert.Contains("Template exported.", texts)
        Assert.Equal(1, Workflows("select wftable from gsworkflows where wftable = ?", newName).Rows.Count)
        Assert.Equal(g_Acct & "." & newName, g_Blob.QueryGoForm(g_Acct, formID).WorkflowID)
        Workflows("delete from gsworkflows where wftable = ?", newName)
    End Sub

    ''' <summary>
    ''' Two pending reports of a form, listed under the project and form in Pending Reports, are
    ''' exported as a GeoSearch layer of the project with one point a report.
    ''' </summary>
    <Fact>
    Public Sub PendingReportsAreExportedAsAProjectLayer()
        Dim main As Form1 = OpenForm1()
        Dim formID As String = HydrantForm("HydrantType")
        For Each v As String() In {New String() {"Dry barrel", "38.05", "-84.49"}, New String() {"Wet barrel", "38.06", "-84.48"}}
            Dim id As String = Guid.NewGuid().ToString()
            g_Blob.AddGoReport(g_GoProject.GoProjectID, id)
            Dim report As GoReportEntity = g_Blob.QueryGoReport(g_GoProject.GoProjectID, id)
            report.FormID = formID : report.DeviceID = "dev1"
            report.ReportXML = "<NewDataSet><formdef><field>HydrantType</field><prompt>Type</prompt><type>Text</type><list /><key>col1</key><value>" & v(0) & "</value></formdef>" &
                String.Concat({"reportid", "formid", "latitude", "longitude", "lastupdated"}.Zip({id, formID, v(1), v(2), Now.ToUniversalTime.ToString}, Function(f, x) "<formdef><field>" & f & "</field><prompt>" & f & "</prompt><type>header</type><list /><key>" & f & "</key><value>" & x & "</value></formdef>")) & "</NewDataSet>"
            g_Blob.UpdateGoReport(report)
        Next
        ' Set up as the Pending Reports menu item sets it up, shown modeless
        Dim reports As New frmReportsPending
        reports.SetProjects(Field(Of List(Of GoProjectEntity))(main, "m_Projects"))
        reports.GetSummary()
        reports.Show()
        Application.DoEvents()
        Dim formNode As TreeNode = reports.TreeView1.Nodes(g_GoProject.GoProjectID).Nodes(formID)
        Assert.Equal("Count = 2", formNode.Nodes(0).Text)
        reports.TreeView1.SelectedNode = formNode
        reports.DataGridView1.SelectAll()
        Dim texts As New List(Of String)
        Dim answers As Timer = AnswerMessages(texts)
        reports.butExportXML.PerformClick()
        answers.Stop()
        reports.Close()
        main.Close()

        Assert.StartsWith("Export Successful with 2 rows", texts.Last())
        Dim layer As New DataSet
        layer.ReadXml(IO.Directory.GetFiles(IO.Path.Combine(g_RootWebIDPath, "GeoSearchLayers"), "Hydrant Check-2-*.gse.xml").Single(), XmlReadMode.ReadSchema)
        Assert.Equal({"Dry barrel|-84.49|38.05", "Wet barrel|-84.48|38.06"}, layer.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("HydrantType") & "|" & r("x1") & "|" & r("y1")).OrderBy(Function(x) x))
    End Sub

    ''' <summary>
    ''' A feature of an XML export layer is printed through the workflow's feature print template
    ''' (made in the wizard's Print Templates tab): the page written holds the template's header and
    ''' the feature's value under the field's label.
    ''' </summary>
    <Fact>
    Public Sub FeatureIsPrintedThroughTheWorkflowTemplate()
        Dim main As Form1 = OpenForm1()
        Using cn As New Odbc.OdbcConnection(GsGO_CS(False, "60"))
            cn.Open()
            Call New Odbc.OdbcCommand("create view if not exists lyrHydrant as select * from Hydrant", cn).ExecuteNonQuery()
        End Using
        ' The template, laid out in the template builder the Print Templates tab opens
        Dim wizard As WorkflowWizard = OpenWizard("Hydrant")
        ShowTabsOf(wizard.RadioButton4)
        wizard.RadioButton5.Checked = True
        wizard.RadioButton4.Checked = True
        Dim pickColumn As Timer = EachShown(Of frmPickColumn)(Sub(d)
                                                                 d.ListBox1.SelectedItem = "HydrantType|HydrantType"
                                                                 d.Button2.PerformClick()
                                                             End Sub)
        Dim build As Timer = Nothing
        build = EachShown(Of frmBuildTemplate)(Sub(b)
                                                   build.Stop()
                                                   ShowTabsOf(b.Button2)
                                                   b.Button2.PerformClick()
                                                   b.ListView1.Items(0).Selected = True
                                                   b.txtHeader.Text = "Hydrant"
                                                   b.Button1.PerformClick()
                                                   ShowTabsOf(b.butUpdateName)
                                                   b.txtPrintReportName.Text = "Hydrant Report"
                                                   b.butUpdateName.PerformClick()
                                                   ShowTabsOf(b.butAdd1)
                                                   Handler(b, "cboHeaders_DropDown", b.cboHeaders)
                                                   b.cboHeaders.SelectedIndex = 0
                                                   b.butAdd1.PerformClick()
                                                   b.Close()
                                               End Sub)
        ShowTabsOf(wizard.Button3)
        wizard.Button3.PerformClick()
        pickColumn.Stop()
        wizard.Close()

        ' The layer in the XML export folder, shown in the dashboard
        Dim ds As DataSet = BuildGseXMLDataset({"HydrantType^(string)"})
        Dim row As DataRow = ds.Tables(0).Rows.Add()
        row("HydrantType") = "Pillar" : row("muid_g") = "m1" : row("x1") = -84.5 : row("y1") = 38.1 : row("geometrytype") = "point"
        ds.Tables(1).Rows.Add()("geometrytype") = "point"
        ds.WriteXml(IO.Path.Combine(main.txtFolder.Text.Replace("\", "/"), "Hydrant.shp.gse.xml"), XmlWriteMode.WriteSchema)
        main.cboSource.Text = "XML Export"
        ShowTabsOf(main.TreeView2)
        main.butRefreshDashboardTree.PerformClick()
        main.TreeView2.SelectedNode = main.TreeView2.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Hydrant")
        Application.DoEvents()
        main.DataGridView1.Rows(0).Selected = True
        Dim choose As Timer = EachShown(Of ZalraDor.frmPickTable)(Sub(d)
                                                                     d.ListBox1.SelectedItem = "WF Feature Template"
                                                                     d.Button2.PerformClick()
                                                                 End Sub)
        Dim preview As Timer = EachShown(Of frmRazorPreview)(Sub(r) r.Close())
        IO.File.Delete(IO.Path.Combine(g_RootData, "_temp", "razor.html"))
        main.butPrintSelected.PerformClick()
        choose.Stop() : preview.Stop()
        main.Close()

        Dim page As String = IO.File.ReadAllText(IO.Path.Combine(g_RootData, "_temp", "razor.html"))
        Assert.Contains("<h1>Hydrant Report</h1>", page)
        Assert.Contains("<h2>Hydrant</h2><div class=""grid_6""><dl><dt>HydrantType</dt><dd>Pillar</dd>", page)
    End Sub

    ''' <summary>
    ''' A workflow record double-clicked in the dashboard grid is edited and saved: the row in the
    ''' workflow table and the grid cell get the new value, and the row is stamped.
    ''' </summary>
    <Fact>
    Public Sub FeatureRecordIsEditedAndSaved()
        Dim main As Form1 = OpenForm1()
        Dim muid As String = Guid.NewGuid().ToString()
        Workflows("insert into Hydrant (MUID_G, HydrantType) values (?, 'Dry barrel')", muid)
        ' The dashboard's workflow query is SQL Server's (geometry methods): the grid gets the row as
        ' it would show it, with the table to edit.
        main.cboSource.Text = "Workflows"
        Dim shown As New DataSet
        shown.Tables.Add(Workflows("select *, 'Hydrant' as edittable from Hydrant where MUID_G = ?", muid))
        main.DataGridView1.DataSource = shown.Tables(0)
        Dim edit As Timer = EachShown(Of frmEditFeature)(Sub(f)
                                                            Dim t As TableLayoutPanel = f.TableLayoutPanel1
                                                            For i As Integer = 0 To t.RowCount - 1
                                                                If t.GetControlFromPosition(0, i)?.Text = "HydrantType" Then t.GetControlFromPosition(1, i).Text = "Pillar"
                                                            Next
                                                            f.tlClose.PerformClick()
                                                        End Sub)
        Handler(main, "DataGridView1_CellDoubleClick", main.DataGridView1, New DataGridViewCellEventArgs(1, 0))
        edit.Stop()
        Dim saved As DataTable = Workflows("select HydrantType, LastUpdated from Hydrant where MUID_G = ?", muid)
        Workflows("delete from Hydrant where MUID_G = ?", muid)
        Assert.Equal("Pillar", saved.Rows(0)(0).ToString)
        Assert.False(IsDBNull(saved.Rows(0)(1)))
        Assert.Equal("Pillar", main.DataGridView1.Rows(0).Cells("HydrantType").Value.ToString)
        main.Close()
    End Sub

    ''' <summary>
    ''' Queued media of a record are sent from the unsent list: each file goes to lm/map/&lt;record&gt;
    ''' under its own name and leaves the queue.
    ''' </summary>
    <Fact>
    Public Sub UnsentMediaAreSentUnderTheirNames()
        SignedIn()
        g_RootWebIDPath = NewFolder()
        g_RootMediaMapFolder = NewFolder()
        Dim record As String = Guid.NewGuid().ToString("N")
        Dim queue As String = IO.Path.Combine(g_RootWebIDPath, "UnsentMedia")
        IO.Directory.CreateDirectory(queue)
        IO.File.WriteAllText(IO.Path.Combine(queue, "[" & record & "]photo.jpg"), "jpeg")
        Dim media As New frmLinkMedia
        media.GetMediaFiles2("all")
        Assert.Equal({"photo.jpg|" & record}, media.ListView2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(3).Text))
        Handler(media, "butSend_Click", media.butSend)
        Assert.Equal({"photo.jpg"}, g_Blob.QueryBlobs("lm/map/" & record).Select(Function(b) b.Name))
        Assert.Empty(IO.Directory.GetFiles(queue))
    End Sub

    ''' <summary>A device picked in Manage Devices is edited: its description and project activity are saved.</summary>
    <Fact>
    Public Sub DeviceIsEditedFromManageDevices()
        Dim main As Form1 = OpenForm1()
        Dim context As TableServiceContext = CloudStorageAccount.Parse(Configuration.ConfigurationManager.AppSettings("GoStorageConnectionString")).CreateCloudTableClient().GetDataServiceContext()
        context.AddObject("godevicelist", New GoDeviceEntity(g_Acct, "dev1") With {.DeviceDesc = "Truck 1", .DeviceType = "Android"})
        context.AddObject("godevices", New GoPDeviceEntity("dev1", g_GoProject.GoProjectID) With {.DeviceDesc = "Truck 1", .DeviceType = "Android"})
        context.SaveChangesWithRetries()
        Dim edit As Timer = EachShown(Of frmEditDevice)(Sub(d)
                                                           d.txtPrompt.Text = "Truck 7"
                                                           d.Button3.PerformClick()
                                                           d.Button2.PerformClick()
                                                       End Sub)
        Dim devices As Timer = Nothing
        devices = EachShown(Of frmDevices)(Sub(d)
                                               devices.Stop()
                                               d.ListView1.Items(0).Selected = True
                                               d.butEdit.PerformClick()
                                               d.Close()
                                           End Sub)
        main.ManageDevicesToolStripMenuItem.PerformClick()
        edit.Stop()
        main.Close()
        Dim device As GoDeviceEntity = g_Blob.QueryGoDevices2(g_Acct).Single()
        Assert.Equal("Truck 7", device.DeviceDesc)
        Assert.Equal(1, device.IsActive)
        Assert.Equal(1, g_Blob.QueryGoDevice("dev1", g_GoProject.GoProjectID).IsActive)
    End Sub

    ''' <summary>
    ''' The state elevation lookups answer "NoData" when the service can't be reached (no network
    ''' here), like the other states' lookups.
    ''' </summary>
    <Fact>
    Public Sub ElevationLookupsGiveNoDataWhenTheServiceFails()
        Assert.Equal("NoData", GetIllinoisElevation("40.1", "-88.2"))
        Assert.Equal("NoData", GetWestVirginiaElevation("38.4", "-81.6"))
    End Sub

    ''' <summary>File names split off at the last backslash, or at the slash Mono puts in folder listings; the path ends in a backslash.</summary>
    <Fact>
    Public Sub GetFileNameSplitsAtEitherSeparator()
        Dim name As String = "", path As String = ""
        GetFileName("C:\a\b.doc", name, path)
        Assert.Equal({"b.doc", "C:\a\"}, {name, path})
        GetFileName("/home/u\DalneRex Go\Forms/f-1.goform.xml", name, path)
        Assert.Equal({"f-1.goform.xml", "/home/u\DalneRex Go\Forms\"}, {name, path})
    End Sub

    ''' <summary>Inbox messages are read and deleted in the inbox table they are added to.</summary>
    <Fact>
    Public Sub InboxMessageIsQueriedAndDeletedWhereItWasAdded()
        Dim blob As GsGoBlobService = SignedIn()
        CloudStorageAccount.Parse(Configuration.ConfigurationManager.AppSettings("GoStorageConnectionString")).CreateCloudTableClient().CreateTableIfNotExist("goinbox")
        Assert.True(blob.AddGoMessage(g_Acct, "m1"))
        Dim message As GoMessageEntity = blob.QueryGoMessage(g_Acct, "m1")
        Assert.NotNull(message)
        Assert.True(blob.DeleteGoMessage(message))
        Assert.Null(blob.QueryGoMessage(g_Acct, "m1"))
    End Sub

End Class
