Imports System.Windows.Forms
Imports Microsoft.WindowsAzure.StorageClient
Imports Xunit
Imports JaldeLix
Imports JaldeLix.GalveRio

''' <summary>
''' The workflow, report, media, editing and print jobs, run from Form1 as the program
''' joins them: signed in, a project picked, the form opened by its button or menu item, its controls
''' used as the user would, and the cloud rows, database rows and files they leave checked.
''' </summary>
Public Class WorkflowJobsTests

    ''' <summary>
    ''' Form1 behind the sign-in (the sign-in dialog refuses here and is closed; the account is left
    ''' as CheckAuthorization leaves it), with a new project of the account picked as GetProjects
    ''' picks it.
    ''' </summary>
    Private Shared Function OpenForm1() As Form1
        Dim main As Form1 = StartForm1()
        Dim blob As GsGoBlobService = g_Blob, acct As String = g_Acct
        Dim project As String = "p" & Guid.NewGuid().ToString("N").Substring(0, 8)
        blob.AddGoProject(project)
        Dim p As GoProjectEntity = blob.QueryGoProject(project)
        p.Description = "Test project" : p.IsActive = 1 : p.WebID = acct : p.OwnerWebID = acct : p.KeyWord = "Private Map" : p.MapSyncType = "ma"
        blob.UpdateGoProject(p)
        CallPrivate(main, "GetProjects")
        g_GoProject.MapSyncType = "ma"
        Application.DoEvents()
        Return main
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
        CallPrivate(wizard, "butUpdate_Click", wizard.butUpdate, EventArgs.Empty)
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

    ''' <summary>A form copied in the wizard, and that copy copied again, are each stored as full copies of the form.</summary>
    <Fact>
    Public Sub CopyOfACopiedFormHoldsTheForm()
        Dim main As Form1 = OpenForm1()
        HydrantForm("Height")
        Dim wizard As WorkflowWizard = OpenWizard("Hydrant")
        ShowTabsOf(wizard.lsvForms)
        For copies As Integer = 1 To 2
            Dim last As ListViewItem = wizard.lsvForms.Items(wizard.lsvForms.Items.Count - 1)
            For Each item As ListViewItem In wizard.lsvForms.Items
                item.Selected = (item Is last)
            Next
            CallPrivate(wizard, "butCopy_Click", wizard.butCopy, EventArgs.Empty)
        Next
        wizard.Close()
        main.Close()
        Dim forms As List(Of GoFormEntity) = g_Blob.QueryGoForms(g_Acct)
        Assert.Equal({" Copy of - Copy of -Hydrant Check", " Copy of -Hydrant Check", "Hydrant Check"}, forms.Select(Function(f) f.FormName).OrderBy(Function(n) n, StringComparer.Ordinal))
        Assert.All(forms, Sub(f) Assert.Contains("<field>Height</field>", f.FormDefinition))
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
        CallPrivate(wizard.llExportTemplate, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(wizard.llExportTemplate.Links(0)))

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

    ''' <summary>The wizard's Workflow Import opens the SQL layer import, which lists the workflow database's tables.</summary>
    <Fact>
    Public Sub WorkflowImportListsTheTables()
        Dim main As Form1 = OpenForm1()
        Dim wizard As WorkflowWizard = OpenWizard("Hydrant")
        Dim listed As New List(Of String)
        WhenShown(Of frmSQLShapeImport)(Sub(f) listed.AddRange(f.cboSQL.Items.Cast(Of String)))
        ShowTabsOf(wizard.butSQLImport)
        wizard.butSQLImport.PerformClick()
        wizard.Close()
        main.Close()
        Assert.Contains("Hydrant", listed)
        Assert.Contains("HydrantInspection", listed)
    End Sub

    ''' <summary>
    ''' The SQL layer import of a backup file of lines: the record whose key the table holds is
    ''' updated with its extent, and the new record is added with its geometry and extent.
    ''' </summary>
    <Fact>
    Public Sub BackupImportWritesLineRecordsWithTheirGeometry()
        Dim folder As String = NewFolder()
        Dim lines As DataTable = New DataSet("GsLayer").Tables.Add("Lines")
        For Each c As String In {"muid_g", "NAME", "geometry", "geometrytype"}
            lines.Columns.Add(c)
        Next
        For Each c As String In {"minx", "maxx", "miny", "maxy"}
            lines.Columns.Add(c, GetType(Double))
        Next
        lines.Rows.Add("k1", "Main St", "g1", "polyline", -84.5, -84.4, 38, 38.1)
        lines.Rows.Add("k2", "Oak St", "g2", "polyline", -84.3, -84.2, 38.2, 38.3)
        lines.DataSet.WriteXml(IO.Path.Combine(folder, "lines.backup.xml"), XmlWriteMode.WriteSchema)
        Dim cs As String = NewDb("create table Lines (gsid integer primary key, muid_g text, NAME text, minx real, maxx real, miny real, maxy real, geometry text)",
                                 "insert into Lines (muid_g, NAME) values ('k1', 'old')")
        SignedIn()
        Using imp As New frmSQLShapeImport
            imp.SetODBC(New ODBCConnectionInfo With {.CS = cs})
            imp.txtShpPath.Text = folder
            imp.cboShp.Text = "lines.backup.xml"
            imp.cboSQL.Text = "Lines"
            CallPrivate(imp, "Button1_Click", Nothing, EventArgs.Empty)
            Assert.Contains("Connection successful...", imp.ListBox1.Items.Cast(Of String))
            imp.DataGridView3.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(0).Value = "NAME").Cells(1).Value = "NAME"
            CallPrivate(imp, "Button2_Click", Nothing, EventArgs.Empty)
        End Using
        Dim rows As DataTable = Query(cs, "select muid_g, NAME, minx, maxy, geometry from Lines order by muid_g")
        Assert.Equal({"k1", "Main St", "-84.5", "38.1", ""}, rows.Rows(0).ItemArray.Select(Function(v) v.ToString).ToArray)
        Assert.Equal({"k2", "Oak St", "-84.3", "38.3", "g2"}, rows.Rows(1).ItemArray.Select(Function(v) v.ToString).ToArray)
    End Sub

    ''' <summary>A Hydrant layer (one feature, HydrantType "Pillar &amp; cap") in the XML export folder, shown and selected in the dashboard.</summary>
    Private Shared Sub ShowHydrantLayer(main As Form1)
        Dim ds As DataSet = BuildGseXMLDataset({"HydrantType^(string)"})
        Dim row As DataRow = ds.Tables(0).Rows.Add()
        row("HydrantType") = "Pillar & cap" : row("muid_g") = "m1" : row("x1") = -84.5 : row("y1") = 38.1 : row("geometrytype") = "point"
        ds.Tables(1).Rows.Add()("geometrytype") = "point"
        ds.WriteXml(IO.Path.Combine(main.txtFolder.Text.Replace("\", "/"), "Hydrant.shp.gse.xml"), XmlWriteMode.WriteSchema)
        main.cboSource.Text = "XML Export"
        ShowTabsOf(main.TreeView2)
        main.butRefreshDashboardTree.PerformClick()
        main.TreeView2.SelectedNode = main.TreeView2.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "Hydrant")
        Application.DoEvents()
        main.DataGridView1.Rows(0).Selected = True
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
        ' One layer row, whose extent holds every report
        Assert.Equal({"-84.49|-84.48|38.05|38.06"}, layer.Tables("Settings").Rows.Cast(Of DataRow).Select(Function(r) r("minx") & "|" & r("maxx") & "|" & r("miny") & "|" & r("maxy")))
    End Sub

    ''' <summary>
    ''' Two pending reports of one form, selected in Pending Reports, are backed up and deleted: each
    ''' report leaves its own backup file in ReportBackup and leaves the cloud.
    ''' </summary>
    <Fact>
    Public Sub PendingReportsOfOneFormAreEachBackedUpBeforeDelete()
        Dim main As Form1 = OpenForm1()
        Dim formID As String = HydrantForm("HydrantType")
        Dim ids As New List(Of String)
        For Each v As String In {"Dry barrel", "Wet barrel"}
            Dim id As String = Guid.NewGuid().ToString()
            g_Blob.AddGoReport(g_GoProject.GoProjectID, id)
            Dim report As GoReportEntity = g_Blob.QueryGoReport(g_GoProject.GoProjectID, id)
            report.FormID = formID : report.DeviceID = "dev1"
            report.ReportXML = "<NewDataSet><formdef><field>HydrantType</field><prompt>Type</prompt><type>Text</type><list /><key>col1</key><value>" & v & "</value></formdef></NewDataSet>"
            g_Blob.UpdateGoReport(report)
            ids.Add(id)
        Next
        Dim reports As New frmReportsPending
        reports.SetProjects(Field(Of List(Of GoProjectEntity))(main, "m_Projects"))
        reports.GetSummary()
        reports.Show()
        Application.DoEvents()
        reports.TreeView1.SelectedNode = reports.TreeView1.Nodes(g_GoProject.GoProjectID).Nodes(formID)
        reports.DataGridView1.SelectAll()
        Dim texts As New List(Of String)
        Dim answers As Timer = AnswerMessages(texts)
        reports.butDeleteReport.PerformClick()
        answers.Stop()
        reports.Close()
        main.Close()

        Assert.Equal("Backup and delete process was successfully completed.", texts.Last())
        Dim backups As String() = IO.Directory.GetFiles(IO.Path.Combine(g_RootWebIDPath, "ReportBackup"), "Hydrant Check-" & formID & "*.goreport.xml")
        Assert.Equal({"Dry barrel", "Wet barrel"}, backups.Select(Function(f) If(IO.File.ReadAllText(f).Contains("Dry barrel"), "Dry barrel", "Wet barrel")).OrderBy(Function(x) x))
        Assert.All(ids, Sub(id) Assert.Null(g_Blob.QueryGoReport(g_GoProject.GoProjectID, id)))
    End Sub

    ''' <summary>
    ''' Opens workflow Hydrant's wizard on its Print Templates tab with Feature picked (the tab reads
    ''' its template folder when the pick changes).
    ''' </summary>
    Private Shared Function FeatureTemplates() As WorkflowWizard
        Dim wizard As WorkflowWizard = OpenWizard("Hydrant")
        ShowTabsOf(wizard.RadioButton4)
        wizard.RadioButton5.Checked = True
        wizard.RadioButton4.Checked = True
        Return wizard
    End Function

    ''' <summary>
    ''' Runs build in the template builder that a button of the wizard's Print Templates tab (Add,
    ''' Edit) opens, and closes the builder.
    ''' </summary>
    Private Shared Sub InTemplateBuilder(button As Button, build As Action(Of frmBuildTemplate))
        Dim t As Timer = Nothing
        t = EachShown(Of frmBuildTemplate)(Sub(b)
                                              t.Stop()
                                              build(b)
                                              b.Close()
                                          End Sub)
        ShowTabsOf(button)
        Try
            button.PerformClick()
        Finally
            t.Stop()
        End Try
    End Sub

    ''' <summary>Picks a header in the builder's Definition tab as the user picks it from the drop-down list.</summary>
    Private Shared Sub PickHeader(b As frmBuildTemplate, index As Integer)
        ShowTabsOf(b.cboHeaders)
        CallPrivate(b, "cboHeaders_DropDown", b.cboHeaders, EventArgs.Empty)
        b.cboHeaders.SelectedIndex = index
        Application.DoEvents()
    End Sub

    ''' <summary>Adds field to column 1 of the picked header (Add, frmPickColumn); returns the fields the picker offered.</summary>
    Private Shared Function AddField(b As frmBuildTemplate, field As String) As String()
        Dim offered As String() = Nothing
        Dim pick As Timer = EachShown(Of frmPickColumn)(Sub(d)
                                                           offered = d.ListBox1.Items.Cast(Of String).ToArray()
                                                           d.ListBox1.SelectedItem = field & "|" & field
                                                           d.Button2.PerformClick()
                                                       End Sub)
        b.butAdd1.PerformClick()
        pick.Stop()
        Return offered
    End Function

    ''' <summary>Adds a header in the builder's Headers tab and field to its column 1; returns the fields the picker offered.</summary>
    Private Shared Function AddHeader(b As frmBuildTemplate, header As String, field As String) As String()
        ShowTabsOf(b.Button2)
        b.Button2.PerformClick()
        b.ListView1.SelectedItems.Clear()
        b.ListView1.Items(b.ListView1.Items.Count - 1).Selected = True
        b.txtHeader.Text = header
        b.Button1.PerformClick()
        PickHeader(b, b.ListView1.Items.Count - 1)
        Return AddField(b, field)
    End Function

    ''' <summary>
    ''' A feature of an XML export layer is printed through the workflow's feature print template
    ''' (made in the wizard's Print Templates tab): the page written holds the template's header and
    ''' the feature's value under the field's label. An Inspection template is laid out on the
    ''' fields of the workflow's inspection view.
    ''' </summary>
    <Fact>
    Public Sub FeatureIsPrintedThroughTheWorkflowTemplate()
        Dim main As Form1 = OpenForm1()
        ' The template, laid out in the template builder that the Print Templates tab's Add opens on the
        ' shipped sample's lyrHydrant (RadioButton4 Feature; RadioButton5 Inspection, on lyrHydrantInspection)
        Dim wizard As WorkflowWizard = FeatureTemplates()
        InTemplateBuilder(wizard.Button3, Sub(b)
                                             AddHeader(b, "Hydrant", "HydrantType")
                                             ShowTabsOf(b.butUpdateName)
                                             b.txtPrintReportName.Text = "Hydrant Report"
                                             b.butUpdateName.PerformClick()
                                         End Sub)
        wizard.RadioButton5.Checked = True
        Dim inspectionFields As String() = Nothing
        InTemplateBuilder(wizard.Button3, Sub(b) inspectionFields = AddHeader(b, "Inspection", "LINKID"))
        wizard.Close()

        ShowHydrantLayer(main)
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
        Assert.Contains("<h2>Hydrant</h2><div class=""grid_6""><dl><dt>HydrantType</dt><dd>Pillar &amp; cap</dd>", page)
        Assert.Equal(Workflows("select * from lyrHydrantInspection").Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName & "|" & c.ColumnName), inspectionFields)
    End Sub

    ''' <summary>
    ''' A saved print template of two headers, opened with the Print Templates tab's Edit, shows each
    ''' header's saved fields when the header is picked; a field added to one keeps the fields saved
    ''' before in the template file.
    ''' </summary>
    <Fact>
    Public Sub SavedTemplateEditShowsEachHeadersFields()
        Dim main As Form1 = OpenForm1()
        Dim wizard As WorkflowWizard = FeatureTemplates()
        InTemplateBuilder(wizard.Button3, Sub(b)
                                             AddHeader(b, "Hydrant", "HydrantType")
                                             AddHeader(b, "Location", "XLong")
                                         End Sub)
        wizard.ListBox1.SelectedIndex = 0
        Dim shown As New List(Of String)
        InTemplateBuilder(wizard.Button5, Sub(b)
                                             For i As Integer = 0 To 1
                                                 PickHeader(b, i)
                                                 shown.Add(String.Join(",", b.ListView2.Items.Cast(Of ListViewItem).Select(Function(x) x.Text)))
                                             Next
                                             AddField(b, "YLat")
                                         End Sub)
        Dim file As String = IO.Path.Combine(CStr(wizard.ListBox1.Tag).Replace("\", "/"), CStr(wizard.ListBox1.SelectedItem))
        wizard.Close()
        main.Close()

        Assert.Equal({"HydrantType", "XLong"}, shown)
        Dim saved As New DataSet
        saved.ReadXml(file, XmlReadMode.ReadSchema)
        Dim header As Dictionary(Of String, String) = saved.Tables("Rows").Rows.Cast(Of DataRow).ToDictionary(Function(r) "1-" & CStr(r("RowID")), Function(r) CStr(r("Header")))
        Assert.Equal({"Hydrant|HydrantType", "Location|XLong", "Location|YLat"}, saved.Tables("Fields").Rows.Cast(Of DataRow).Select(Function(r) header(r("ColumnID")) & "|" & r("Field")))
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
        CallPrivate(main, "DataGridView1_CellDoubleClick", main.DataGridView1, New DataGridViewCellEventArgs(1, 0))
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
        CallPrivate(media, "butSend_Click", media.butSend, EventArgs.Empty)
        Assert.Equal({"photo.jpg"}, g_Blob.QueryBlobs("lm/map/" & record).Select(Function(b) b.Name))
        Assert.Empty(IO.Directory.GetFiles(queue))
    End Sub

    ''' <summary>
    ''' A device picked in Manage Devices is edited: its description and project activity are saved,
    ''' and the list shows it changed.
    ''' </summary>
    <Fact>
    Public Sub DeviceIsEditedFromManageDevices()
        Dim main As Form1 = OpenForm1()
        Dim context As TableServiceContext = CloudTables().GetDataServiceContext()
        context.AddObject("godevicelist", New GoDeviceEntity(g_Acct, "dev1") With {.DeviceDesc = "Truck 1", .DeviceType = "Android"})
        context.AddObject("godevices", New GoPDeviceEntity("dev1", g_GoProject.GoProjectID) With {.DeviceDesc = "Truck 1", .DeviceType = "Android"})
        context.SaveChangesWithRetries()
        Dim edit As Timer = EachShown(Of frmEditDevice)(Sub(d)
                                                           d.txtPrompt.Text = "Truck 7"
                                                           d.Button3.PerformClick()
                                                           d.Button2.PerformClick()
                                                       End Sub)
        Dim listed As String() = Nothing
        Dim devices As Timer = Nothing
        devices = EachShown(Of frmDevices)(Sub(d)
                                               devices.Stop()
                                               d.ListView1.Items(0).Selected = True
                                               d.butEdit.PerformClick()
                                               listed = d.ListView1.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(i) i.Text).ToArray()
                                               d.Close()
                                           End Sub)
        main.ManageDevicesToolStripMenuItem.PerformClick()
        edit.Stop()
        main.Close()
        Dim device As GoDeviceEntity = g_Blob.QueryGoDevices2(g_Acct).Single()
        Assert.Equal({"dev1", "Truck 7", "Android", "Yes"}, listed)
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
        Assert.True(blob.AddGoMessage(g_Acct, "m1"))
        Dim message As GoMessageEntity = blob.QueryGoMessage(g_Acct, "m1")
        Assert.NotNull(message)
        Assert.True(blob.DeleteGoMessage(message))
        Assert.Null(blob.QueryGoMessage(g_Acct, "m1"))
    End Sub

    ''' <summary>A workflow of its own (tables, views, gsworkflows row), made with the SQLite stand-in's SQL.</summary>
    Private Shared Function NewWorkflow() As String
        Dim t As String = "W" & Guid.NewGuid().ToString("N").Substring(0, 8)
        For Each table As String In {t, t & "Inspection"}
            Workflows("create table " & table & " (GsID integer primary key, MUID_G nvarchar(50), LINKID nvarchar(50), PROJECTID nvarchar(50), Height nvarchar(50))")
            Workflows("create view vw" & table & " as select * from " & table)
        Next
        Workflows("insert into gsworkflows (wfname, wftable, wfdescription, wffeature) values (?, ?, '', 'lyrPoint')", t, t)
        Return t
    End Function

    Private Shared Sub DropWorkflow(t As String)
        Workflows("delete from gsworkflows where wftable = ?", t)
        For Each sql As String In {"drop view vw#", "drop view vw#Inspection", "drop table #", "drop table #Inspection"}
            Workflows(sql.Replace("#", t))
        Next
    End Sub

    ''' <summary>
    ''' The Workflows tab: Update saves the edited description (the workflow stays selected), and
    ''' Clear Data empties the workflow's table and its inspection table.
    ''' </summary>
    <Fact>
    Public Sub WorkflowSettingsAreSavedAndItsDataCleared()
        Dim main As Form1 = OpenForm1()
        Dim t As String = NewWorkflow()
        Workflows("insert into " & t & " (MUID_G) values ('a')")
        Workflows("insert into " & t & "Inspection (MUID_G) values ('a')")
        Dim answers As Timer = AnswerMessages(New List(Of String))
        Dim wizard As WorkflowWizard = OpenWizard(t)
        ShowTabsOf(wizard.butUpdateWF)
        wizard.txtWFDesc.Text = "Poles of the north"
        wizard.butUpdateWF.PerformClick()
        Assert.Equal(t, wizard.ListView1.SelectedItems(0).Text)
        wizard.butClearData.PerformClick()
        answers.Stop()
        wizard.Close()
        main.Close()
        Assert.Equal("Poles of the north", Workflows("select wfdescription from gsworkflows where wftable = ?", t).Rows(0)(0).ToString)
        Assert.Equal({0, 0}, {CInt(Workflows("select count(*) from " & t).Rows(0)(0)), CInt(Workflows("select count(*) from " & t & "Inspection").Rows(0)(0))})
        DropWorkflow(t)
    End Sub

    ''' <summary>A workflow whose saved map settings hold only five items opens with the default settings.</summary>
    <Fact>
    Public Sub WorkflowWithFiveSettingsOpensWithTheDefaults()
        Dim main As Form1 = OpenForm1()
        Dim t As String = NewWorkflow()
        Workflows("update gsworkflows set wfsettings = '5,17,500,,True' where wftable = ?", t)
        Dim wizard As WorkflowWizard = OpenWizard(t)
        Dim settings As String = wizard.txtMapDefaults.Text & "|" & wizard.txtMinZoom.Text
        wizard.Close()
        main.Close()
        DropWorkflow(t)
        Assert.Equal("2,19,500,,True,True|2", settings)
    End Sub

    ''' <summary>
    ''' A workflow's form exported as .goform.xml comes back by Import Forms once it is gone from
    ''' the cloud (an ID still there is refused), and Delete takes the workflow's forms out of the
    ''' cloud. (Delete's own SQL, "delete gsworkflows where ...", is SQL Server's: the stand-in keeps the row.)
    ''' </summary>
    <Fact>
    Public Sub FormIsExchangedAsGoformXmlAndDeletedWithItsWorkflow()
        Dim main As Form1 = OpenForm1()
        Dim t As String = NewWorkflow()
        Dim id As String = Guid.NewGuid().ToString()
        g_Blob.AddGoForm(g_Acct, id)
        Dim form As GoFormEntity = g_Blob.QueryGoForm(g_Acct, id)
        form.FormName = t & " Check" : form.WorkflowID = g_Acct & "." & t
        form.FormDefinition = "<NewDataSet><formdef><field>Height</field><prompt>Height</prompt><type>Text</type><list /><key>col1</key></formdef></NewDataSet>"
        g_Blob.UpdateGoForm(form)
        Dim texts As New List(Of String)
        Dim answers As Timer = AnswerMessages(texts)
        Dim pick As Timer = EachShown(Of ZalraDor.frmPickTable)(Sub(d)
                                                                   d.ListBox1.SelectedItem = form.FormName
                                                                   d.Button2.PerformClick()
                                                               End Sub)
        Dim wizard As WorkflowWizard = OpenWizard(t)
        ShowTabsOf(wizard.lsvForms)
        wizard.lsvForms.Items(0).Selected = True
        wizard.ExportFormsToolStripMenuItem.PerformClick()
        wizard.ImportFormsToolStripMenuItem.PerformClick()
        g_Blob.DeleteGoForm(g_Blob.QueryGoForm(g_Acct, id))
        wizard.ImportFormsToolStripMenuItem.PerformClick()
        Dim imported As GoFormEntity = g_Blob.QueryGoForm(g_Acct, id)
        ShowTabsOf(wizard.butDeleteWF)
        wizard.butDeleteWF.PerformClick()
        pick.Stop() : answers.Stop()
        wizard.Close()
        main.Close()
        IO.File.Delete(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "DalneRex Go", "Forms", form.FormName & "-" & id & ".goform.xml"))
        DropWorkflow(t)

        Assert.Equal({"Form is already in use. Purge the form or create a copy", "Are you sure you want to delete this workflow?  All data will be lost."}, texts)
        Assert.Equal(g_Acct & "." & t, imported.WorkflowID)
        Assert.Contains("<field>Height</field>", imported.FormDefinition)
        Assert.Null(g_Blob.QueryGoForm(g_Acct, id))
    End Sub

    ''' <summary>
    ''' A new account's Pending Reports, from Form1's menu, on the cloud tables that
    ''' data/schema/make-tables.py makes: the reports, GeoSnaps and cloud media open empty, and a
    ''' report added afterwards is listed.
    ''' </summary>
    <Fact>
    Public Sub NewAccountsPendingReportsOpenEmptyAndListAReportAddedLater()
        Dim main As Form1 = OpenForm1()
        Dim pid As String = g_GoProject.GoProjectID
        Dim seen As New List(Of String)
        For Each added As Boolean In {False, True}
            If added Then g_Blob.AddGoReport(pid, "r1")
            WhenShown(Of frmReportsPending)(Sub(f)
                                               Dim monitor As frmMediaMonitor = Field(Of frmMediaMonitor)(f, "_m_frmMonitor")
                                               ShowTabsOf(f.DataGridView2)
                                               f.butRefreshList.PerformClick()
                                               ShowTabsOf(monitor.DataGridView2)
                                               monitor.butRefreshList.PerformClick()
                                               seen.Add(f.TreeView1.Nodes(pid).Nodes.Count & "|" & f.DataGridView2.Rows.Count & "|" & monitor.statusCount.Text)
                                           End Sub)
            main.PendingReportsToolStripMenuItem.PerformClick()
        Next
        main.Close()
        Assert.Equal({"0|0|0", "1|0|0"}, seen)
    End Sub

    ''' <summary>
    ''' GeoSnaps of Pending Reports: a snap is listed with its cloud media (lm/&lt;snap&gt;), edited
    ''' through the post dialog, its local media viewed, and deleted.
    ''' </summary>
    <Fact>
    Public Sub GeoSnapIsListedEditedViewedAndDeleted()
        Dim main As Form1 = OpenForm1()
        Dim pid As String = g_GoProject.GoProjectID
        Dim project As GoProjectEntity = g_Blob.QueryGoProject(pid)
        project.ProjectType = "Private" ' as frmCreateProject makes one; the post dialog reads it
        g_Blob.UpdateGoProject(project)
        g_Blob.AddGoPost(pid, "snap1")
        Dim post As GoPostEntity = g_Blob.QueryGoPost(pid, "snap1")
        post.Subject = "Leak" : post.SenderID = "dev1"
        g_Blob.UpdateGoPost(post)
        Dim photo As String = IO.Path.Combine(NewFolder(), "a.jpg")
        IO.File.WriteAllText(photo, "jpeg")
        g_Blob.UploadTo("lm/snap1", photo)
        IO.Directory.CreateDirectory(IO.Path.Combine(g_RootMediaMapFolder, "snap1"))
        IO.File.WriteAllBytes(IO.Path.Combine(g_RootMediaMapFolder, "snap1", "b.PDF"), New Byte(2499) {})

        Dim reports As New frmReportsPending
        reports.SetProjects(Field(Of List(Of GoProjectEntity))(main, "m_Projects"))
        reports.GetSummary()
        reports.Show()
        ShowTabsOf(reports.DataGridView2)
        reports.butRefreshList.PerformClick()
        Assert.Equal({"Leak|True"}, CType(reports.DataGridView2.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("subject") & "|" & r("hasmedia")))
        reports.DataGridView2.CurrentCell = reports.DataGridView2.Rows(0).Cells(0)
        Dim shown As String = ""
        Dim edit As Timer = EachShown(Of frmPostMessage)(Sub(f)
                                                            f.TextBox8.Text = "Big leak"
                                                            f.Button2.PerformClick()
                                                        End Sub)
        Dim view As Timer = EachShown(Of frmShowMedia)(Sub(f)
                                                          shown = String.Join(";", f.ListView2.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text & "|" & i.SubItems(2).Text))
                                                          f.Close()
                                                      End Sub)
        reports.butEdit.PerformClick()
        reports.butViewMedia.PerformClick()
        edit.Stop() : view.Stop()
        Assert.Equal("Big leak", g_Blob.QueryGoPost(pid, "snap1").Subject)
        Assert.Equal("b.PDF|pdf|2.5 KB", shown)
        reports.butDeleteMedia.PerformClick()
        Assert.Null(g_Blob.QueryGoPost(pid, "snap1"))
        Assert.Equal(0, reports.DataGridView2.Rows.Count)
        reports.Close()
        main.Close()
    End Sub

    ''' <summary>
    ''' The Cloud Media tab of Pending Reports (frmMediaMonitor): the account's lm/ media are
    ''' listed with their count and size, and the one picked is deleted from the cloud on Yes.
    ''' </summary>
    <Fact>
    Public Sub CloudMediaAreListedAndDeletedInTheMonitor()
        Dim main As Form1 = OpenForm1()
        Dim folder As String = NewFolder()
        For Each f As String() In {({"a.jpg", "500000"}), ({"b.jpg", "750000"})}
            IO.File.WriteAllBytes(IO.Path.Combine(folder, f(0)), New Byte(CInt(f(1)) - 1) {})
            g_Blob.UploadTo("lm/rec1", IO.Path.Combine(folder, f(0)))
        Next
        Dim reports As New frmReportsPending
        Dim monitor As frmMediaMonitor = Field(Of frmMediaMonitor)(reports, "_m_frmMonitor")
        reports.Show()
        ShowTabsOf(monitor.DataGridView2)
        monitor.butRefreshList.PerformClick()
        Assert.Equal({"2", "1.25 MB"}, {monitor.statusCount.Text, monitor.statusSize.Text})
        monitor.DataGridView2.CurrentCell = monitor.DataGridView2.Rows(0).Cells(0)
        Dim answers As Timer = AnswerMessages(New List(Of String))
        monitor.butDeleteMedia.PerformClick()
        answers.Stop()
        Assert.Equal("1", monitor.statusCount.Text)
        Assert.Single(g_Blob.QueryBlobs("lm/rec1"))
        reports.Close()
        main.Close()
    End Sub

    ''' <summary>
    ''' Form1's QGIS XML refresh turns a .qgis.xml export into a GeoSearch layer, and the GeoJSON
    ''' snapshot refresh turns a cloud snapshot into one (CSV snapshots go through Jet: Windows only);
    ''' Save Tags writes a snapshot's template tags.
    ''' </summary>
    <Fact>
    Public Sub QgisExportAndGeoJsonSnapshotBecomeLayers()
        Dim main As Form1 = OpenForm1()
        Dim name As String = "q" & Guid.NewGuid().ToString("N").Substring(0, 8)
        IO.Directory.CreateDirectory(g_QGISExportFolder.Replace("\", "/"))
        IO.File.WriteAllLines(IO.Path.Combine(g_QGISExportFolder.Replace("\", "/"), name & ".qgis.xml"), {"<element name: Name>", "<type: String>", "<length: 50>",
            "<gslayer>", "<geometrytype>point</geometrytype><name>Hydrant 1</name><x1>-84.5</x1><y1>38.1</y1>", "</gslayer>",
            "<gslayer>", "<geometrytype>point</geometrytype><name>Hydrant 2</name><x1>-84.4</x1><y1>38.2</y1>", "</gslayer>"})
        main.butRefreshXML.PerformClick()
        Dim layer As New DataSet
        layer.ReadXml(IO.Path.Combine(main.txtFolder.Text.Replace("\", "/"), name & ".shp.gse.xml"), XmlReadMode.ReadSchema)
        Assert.Equal({"Hydrant 1|-84.5|38.1", "Hydrant 2|-84.4|38.2"}, layer.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("name") & "|" & r("x1") & "|" & r("y1")))
        Assert.Equal("point|2", main.ListView4.Items.Cast(Of ListViewItem).Where(Function(i) i.Text = name).Select(Function(i) i.SubItems(1).Text & "|" & i.SubItems(2).Text).Single())

        Dim snapshot As String = IO.Path.Combine(NewFolder(), name & ".json")
        IO.File.WriteAllText(snapshot, "{""type"":""FeatureCollection"",""features"":[{""type"":""Feature"",""geometry"":{""type"":""Point"",""coordinates"":[-84.5,38.1]},""properties"":{""name"":""a"",""size"":6}}," &
                             "{""type"":""Feature"",""geometry"":{""type"":""Point"",""coordinates"":[-84.4,38.2]},""properties"":{""name"":""b"",""size"":7}}]}")
        g_Blob.UploadTo("snapshots", snapshot)
        ' A later feature with a property the first lacks, and a snapshot with no features after it
        snapshot = IO.Path.Combine(NewFolder(), name & "m.json")
        IO.File.WriteAllText(snapshot, "{""type"":""FeatureCollection"",""features"":[{""type"":""Feature"",""geometry"":{""type"":""Point"",""coordinates"":[-84.5,38.1]},""properties"":{""name"":""a""}}," &
                             "{""type"":""Feature"",""geometry"":{""type"":""Point"",""coordinates"":[-84.4,38.2]},""properties"":{""name"":""b"",""color"":""red""}}]}")
        g_Blob.UploadTo("snapshots", snapshot)
        snapshot = IO.Path.Combine(NewFolder(), name & "z.json")
        IO.File.WriteAllText(snapshot, "{""type"":""FeatureCollection"",""features"":[]}")
        g_Blob.UploadTo("snapshots", snapshot)
        main.cboSSType.Text = "geojson"
        main.butRefreshSS.PerformClick()
        Dim listWindow As IntPtr = main.ListView6.Handle ' a list's selection counts once it has its window
        main.ListView6.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = name).Selected = True
        CallPrivate(main, "butSaveTags_Click", main.butSaveTags, EventArgs.Empty)
        main.Close()
        Assert.Contains("<td>{{=it.size}}</td>", IO.File.ReadAllText(IO.Path.Combine(g_RootData.Replace("\", "/"), "templates", name & "-tags.txt")))
        Dim item As ListViewItem = main.ListView6.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = name)
        Assert.Equal("point|2|-84.5|-84.4|38.1|38.2", String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(1).Take(6).Select(Function(x) x.Text)))
        Dim snap As New DataSet
        snap.ReadXml(item.Name.Replace("\", "/"), XmlReadMode.ReadSchema)
        Assert.Equal({"a|6", "b|7"}, snap.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("name") & "|" & r("size")))
        item = main.ListView6.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = name & "m")
        snap = New DataSet
        snap.ReadXml(item.Name.Replace("\", "/"), XmlReadMode.ReadSchema)
        Assert.Equal({"a|", "b|red"}, snap.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r("name") & "|" & r("color").ToString))
        Assert.DoesNotContain(name & "z", main.ListView6.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Sub

    ''' <summary>Form1's Reporter groups a copy of the grid by a field (letter case ignored) and gives each group's sum, least and greatest of another in miles, with counts.</summary>
    <Fact>
    Public Sub ReporterGroupsTheGridWithSumMinMaxInMiles()
        Dim main As Form1 = OpenForm1()
        Dim lines As New DataTable("lines")
        lines.Columns.Add("Type") : lines.Columns.Add("Len", GetType(Double))
        lines.Rows.Add("A", 5280) : lines.Rows.Add("a", 10560) : lines.Rows.Add("B", 5280)
        main.DataGridView1.DataSource = lines
        Dim reports As New List(Of String)
        Dim reporter As Timer = EachShown(Of frmReporter)(Sub(r)
                                                             r.cboGroup1.Text = "Type"
                                                             r.cboSum.Text = "Len"
                                                             r.cboUnits.Text = "To Miles"
                                                             For Each kind As String In {"Sum", "Min", "Max"}
                                                                 r.cboSumType.Text = kind
                                                                 r.Button1.PerformClick()
                                                                 reports.Add(String.Join(";", r.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", x.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)))))
                                                             Next
                                                             r.Close()
                                                         End Sub)
        main.butReporter.PerformClick()
        reporter.Stop()
        main.Close()
        Assert.Equal({"A|3.00|2;B|1.00|1", "A|1.00|2;B|1.00|1", "A|2.00|2;B|1.00|1"}, reports)
    End Sub

    ''' <summary>
    ''' Form1's Analyzer (its button's tab page is on no tab control) on the local database (g_CS, Database=MASTER: a SQLite file in the current folder)
    ''' holding layers roads and addrs. Its layer names come from gsgosettings.dbo.am_settings, which
    ''' SQLite can't read, so they are set as those rows name them.
    ''' </summary>
    Private Shared Function OpenAnalyzer(main As Form1, ParamArray sql() As String) As frmE911Analyzer
        For Each s As String In sql
            Query("Driver={SQLite3};Database=MASTER;", s)
        Next
        CallPrivate(main, "butAnalyzer_Click", main.butAnalyzer, EventArgs.Empty)
        Dim analyzer As frmE911Analyzer = Field(Of frmE911Analyzer)(main, "m_E911Analyzer")
        GetType(frmE911Analyzer).GetField("m_AddTable", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(analyzer, "addrs")
        GetType(frmE911Analyzer).GetField("m_RoadTable", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(analyzer, "roads")
        Return analyzer
    End Function

    ''' <summary>
    ''' A road layer with a segment that has no name: Compare Road to Master lists each road name (the
    ''' missing one blank) with its line of the master street list, and the range tool numbers the named
    ''' road's segment (odd on the left from 1, even on the right from 2) and passes over the other.
    ''' </summary>
    <Fact>
    Public Sub AnalyzerTakesARoadSegmentWithoutAName()
        Dim main As Form1 = StartForm1()
        Dim cwd As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = NewFolder()
        Try
            Dim analyzer As frmE911Analyzer = OpenAnalyzer(main, "create table roads (gsid integer, fullname text, geolist text, comm_l text, comm_r text, rdlength real, msaghigh real, msaglow real, lfrom integer, lto integer, rfrom integer, rto integer)",
                                                           "insert into roads (gsid, fullname, geolist) values (1, 'MAIN ST', 'LINESTRING (-84.5 38.0, -84.5 38.01)'), (2, NULL, 'LINESTRING (-84.4 38.0, -84.4 38.01)')")
            IO.File.WriteAllLines("master.txt", {"Main St"})
            analyzer.txtMasterStreetList.Text = IO.Path.GetFullPath("master.txt")
            analyzer.TreeView1.SelectedNode = analyzer.TreeView1.Nodes.Find("repCompareNametoMaster", True).Single()
            Dim report As DataTable = analyzer.DataGridView1.DataSource
            Assert.Equal({"|", "MAIN ST|Main St"}, report.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString & "|" & r(1).ToString))
            CallPrivate(analyzer, "Button1_Click", analyzer.Button1, EventArgs.Empty)
            Dim ranges As DataTable = Query("Driver={SQLite3};Database=MASTER;", "select gsid, lfrom, rfrom, rdlength > 3000 from roads order by gsid")
            Assert.Equal({"1|1|2|1", "2|0|0|0"}, ranges.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        Finally
            Environment.CurrentDirectory = cwd
            main.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The analyzer's street tool shortens the street type or direction that ends each address's
    ''' street and writes the name back in capitals; a word before it that holds the same letters stays.
    ''' </summary>
    <Fact>
    Public Sub AnalyzerShortensOnlyTheLastWordOfAStreet()
        Dim main As Form1 = StartForm1()
        Dim cwd As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = NewFolder()
        Try
            Dim analyzer As frmE911Analyzer = OpenAnalyzer(main, "create table addrs (muid_g text, street text)",
                                                           "insert into addrs values ('a', 'Courtney Court'), ('b', 'Fairlane Lane'), ('c', 'Drive In Drive')")
            CallPrivate(analyzer, "Button3_Click", analyzer.Button3, EventArgs.Empty)
            Dim streets As DataTable = Query("Driver={SQLite3};Database=MASTER;", "select muid_g, street from addrs order by muid_g")
            Assert.Equal({"a|COURTNEY CT", "b|FAIRLANE LN", "c|DRIVE IN DR"}, streets.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)))
        Finally
            Environment.CurrentDirectory = cwd
            main.Close()
        End Try
    End Sub

    ''' <summary>
    ''' A layer's Go print template (GeoSearchLayers\printtemplates\&lt;layer&gt;.wfprint.xml, in the
    ''' case the program makes the project folder) is offered when printing a feature, and prints it.
    ''' </summary>
    <Fact>
    Public Sub FeatureIsPrintedThroughTheLayersGoPrintTemplate()
        Dim main As Form1 = OpenForm1()
        Dim template As New DataSet("Grid")
        For Each columns As String() In {({"Rows", "RowID", "Header"}), ({"Columns", "ColumnID", "RowID", "Width"}), ({"Fields", "ColumnID", "Type", "Label", "Value", "Field"}), ({"Settings", "TemplateName", "PhotoHeader", "MapHeader"})}
            Dim table As DataTable = template.Tables.Add(columns(0))
            For Each c As String In columns.Skip(1)
                table.Columns.Add(c)
            Next
        Next
        template.Tables("Rows").Rows.Add("r1", "Hydrant")
        template.Tables("Columns").Rows.Add("1-r1", "r1", "6")
        template.Tables("Fields").Rows.Add("1-r1", "text", "Type", "[Value]", "HydrantType")
        template.Tables("Settings").Rows.Add("Hydrant Go", "False", "False")
        Dim templates As String = IO.Path.Combine(g_RootWebIDPath.Replace("\", "/"), "GeoSearchLayers", "printtemplates")
        IO.Directory.CreateDirectory(templates)
        template.WriteXml(IO.Path.Combine(templates, "Hydrant.wfprint.xml"), XmlWriteMode.WriteSchema)
        ShowHydrantLayer(main)
        Dim offered As Boolean = False
        Dim choose As Timer = EachShown(Of ZalraDor.frmPickTable)(Sub(d)
                                                                     offered = d.ListBox1.Items.Contains("Go Print Template")
                                                                     d.ListBox1.SelectedItem = "Go Print Template"
                                                                     If offered Then d.Button2.PerformClick() Else d.Button1.PerformClick()
                                                                 End Sub)
        Dim preview As Timer = EachShown(Of frmRazorPreview)(Sub(r) r.Close())
        IO.File.Delete(IO.Path.Combine(g_RootData, "_temp", "razor.html"))
        main.butPrintSelected.PerformClick()
        choose.Stop() : preview.Stop()
        main.Close()
        Assert.True(offered)
        Dim page As String = IO.File.ReadAllText(IO.Path.Combine(g_RootData, "_temp", "razor.html"))
        Assert.Contains("<h1>Hydrant Go</h1>", page)
        Assert.Contains("<dt>Type</dt><dd>Pillar &amp; cap</dd>", page)
        Assert.DoesNotContain("@", page)
    End Sub

End Class
