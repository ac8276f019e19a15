Imports System.Data.Odbc
Imports System.IO
Imports Xunit
Imports ZalraDor

''' <summary>
''' The SQL dashboard (ZalraDor frmDashboard), hosted the way JaldeLix's Form1 tlDashboard_Click
''' opens it, on fixture T: a SQLite database made here in a temp folder and reached through the
''' SQL Server stand-in's ODBC driver name (data/odbc), with the report and activity lists beside it.
''' </summary>
Public Class DashboardTests
    Implements IDisposable

    Private m_Folder As String
    Private m_Dashboard As frmDashboard
    Private ReadOnly m_Context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current

    ''' <summary>Fixture T: database t1L, web folder t1, report and activity lists, media folder.</summary>
    Private Sub MakeFixture()
        m_Folder = NewFolder()
        For Each sql As String In {
                "create table gsworkflows (gsid integer primary key, wfname nvarchar(250), wftable nvarchar(250))",
                "insert into gsworkflows (wfname, wftable) values ('Hydrant', 'Hydrant')",
                "create table gslayers (gsid integer primary key, layername nvarchar(250), layerid nvarchar(250))",
                "insert into gslayers (layername, layerid) values ('Hydrants', 'vwHydrant')",
                "create table Hydrant (gsid integer primary key, muid_g nvarchar(50), created datetime, lastupdated datetime, " &
                    "xlong float, ylat float, status nvarchar(50), flagreview nvarchar(50), flagdelete int default 0, " &
                    "gsaddress nvarchar(250), gsnum nvarchar(50), gsstreet nvarchar(250), hydrantid nvarchar(50), " &
                    "fhcoeficient float, fhdiameter float, fhflowpressure float, fhflowgpm float, " &
                    "fhstaticpressure float, fhresidualpressure float, flow20psi float, fhrating nvarchar(50))",
                "insert into Hydrant values (1, 'abc', '2024-05-01', null, -84.87, 38.19, 'open', null, 0, '123 Main St.', null, 'Main St', 'H-0001', 0.9, 2.5, 25, null, 60, 40, null, null)",
                "insert into Hydrant values (2, 'def', '2024-05-02', null, -84.86, 38.2, 'closed', null, 0, 'Oak Ave', null, 'Oak Ave', null, null, null, null, null, null, null, 750, null)",
                "insert into Hydrant values (42, 'ghi', '2024-05-03', null, -84.85, 38.21, 'open', null, 0, null, '7', 'Main St', null, null, null, null, null, null, null, 1500, null)",
                "create view vwHydrant as select *, 'Hydrant' as edittable, xlong as m_x, 'POINT' as geometry from Hydrant where flagdelete = 0",
                "create table HydrantInspection (gsid integer primary key, muid_g nvarchar(50), linkid nvarchar(50), created datetime, result nvarchar(50))",
                "insert into HydrantInspection (muid_g, linkid, result) values ('i1', 'abc', 'pass'), ('i2', 'abc', 'fail'), ('i3', 'def', 'pass')",
                "create view repnewHydrantInspection as select * from HydrantInspection"}
            Query(ConnectionFor("t1"), sql)
        Next
        File.WriteAllText(Path.Combine(m_Folder, "DashboardReportList.go.txt"), "|My Hydrants^vwHydrant^Hydrants")
        File.WriteAllText(Path.Combine(m_Folder, "DashboardActivity.go.txt"), "Hydrant^Hydrant edits^gsstreet^true")
        Directory.CreateDirectory(Path.Combine(m_Folder, "t1"))
        Directory.CreateDirectory(Path.Combine(m_Folder, "media", "abc"))
    End Sub

    ''' <summary>The account's connection string as Form1 hands it on: Database=[WEBID]L.</summary>
    Private Function ConnectionFor(webID As String) As String
        Return "Driver={SQL Server};Server=127.0.0.1;Database=" & m_Folder & "/" & webID & "L;Uid=gsgo;Pwd=gsgo;"
    End Function

    ''' <summary>
    ''' What tlDashboard_Click does for a manager, on fixture T; waits for the first load. The grids' workers
    ''' report back through the Windows Forms context of the test thread.
    ''' </summary>
    Private Function Host() As frmDashboard
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        MakeFixture()
        Dim d As New frmDashboard
        m_Dashboard = d
        d.ShowInTaskbar = True
        d.SetServerName("GalveRioSQL", ConnectionFor("[WEBID]"))
        d.SetWebIDPath(m_Folder & "\t1")
        d.SetConnectionUID("", "")
        d.SetMediaPath(m_Folder & "\media")
        d.SetIxtaVikType("", True)
        d.BusyWorking = True
        Using New Dialogs()
            d.GetMainPanel("t1", "DSN=GsGoCMCloud")
            d.Enabled = True
            d.Show()
            d.GetMainPanel("", "")
            Pump(Function() Not d.BusyWorking)
        End Using
        Return d
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Dashboard IsNot Nothing Then m_Dashboard.Close()
        Threading.SynchronizationContext.SetSynchronizationContext(m_Context)
    End Sub

    ''' <summary>
    ''' Answers the modal dialogs the dashboard opens (on this thread), in order, from a timer: each answer
    ''' gets the dialog; a dialog with no answer left is closed, so no test waits on one. Seen holds each
    ''' dialog's caption and message (Mono's MessageBox keeps its message in msgbox_text).
    ''' </summary>
    Private Class Dialogs
        Implements IDisposable
        Friend ReadOnly Seen As New List(Of String)
        Private ReadOnly m_Answers As New Queue(Of Action(Of Form))
        Private ReadOnly m_Done As New List(Of Form)
        Private WithEvents m_Timer As New Timer With {.Interval = 100}

        Friend Sub New(ParamArray answers() As Action(Of Form))
            For Each a In answers
                m_Answers.Enqueue(a)
            Next
            m_Timer.Start()
        End Sub

        Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                If f.Modal AndAlso f.Visible AndAlso Not f.InvokeRequired AndAlso Not m_Done.Contains(f) Then
                    m_Done.Add(f)
                    Dim fi = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    Seen.Add(f.Text & ": " & If(fi Is Nothing, String.Join(" ", f.Controls.OfType(Of Label).Select(Function(l) l.Text)), CStr(fi.GetValue(f))))
                    If m_Answers.Count > 0 Then m_Answers.Dequeue()(f) Else f.Close()
                End If
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Timer.Dispose()
        End Sub
    End Class

    ''' <summary>The node at a path of the tree (Nothing when there is none).</summary>
    Private Shared Function Node(tree As TreeView, nodePath As String) As TreeNode
        Dim nodes As TreeNodeCollection = tree.Nodes
        Dim found As TreeNode = Nothing
        For Each part As String In nodePath.Split("\"c)
            found = nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = part)
            If found Is Nothing Then Return Nothing
            nodes = found.Nodes
        Next
        Return found
    End Function

    ''' <summary>Selects a tree node by its path (as the user's click does) and waits for its grid.</summary>
    Private Shared Sub Open(d As frmDashboard, nodePath As String)
        Run(d, Sub() d.TreeView1.SelectedNode = Node(d.TreeView1, nodePath))
    End Sub

    ''' <summary>Drops a list down (which fills it) and picks an item, as the user does.</summary>
    Private Shared Sub Pick(list As ComboBox, item As String)
        list.DroppedDown = True
        list.DroppedDown = False
        list.SelectedItem = item
    End Sub

    ''' <summary>Runs a click and waits until the grid it refills has its rows (BusyWorking ends).</summary>
    Private Shared Sub Run(d As frmDashboard, click As Action)
        d.BusyWorking = True
        click()
        Pump(Function() Not d.BusyWorking)
    End Sub

    Private Function Scalar(sql As String) As Object
        Using cn As New OdbcConnection(ConnectionFor("t1"))
            cn.Open()
            Using cmd As New OdbcCommand(sql, cn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes

    Private Shared Function Type(text As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of TextBox).First().Text = text
                   f.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>Form1 behind the sign-in with a new project picked, its Dashboard button clicked (the dashboard in m_Dashboard).</summary>
    Private Function Form1Dashboard() As JaldeLix.Form1
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim main As JaldeLix.Form1 = StartForm1()
        PickNewProject(main)
        Using New Dialogs()
            main.tlDashboard.PerformClick()
        End Using
        m_Dashboard = Field(Of frmDashboard)(main, "m_Dashboard")
        Return main
    End Function

    ''' <summary>
    ''' Form1's Dashboard button behind the sign-in, on the account's workflow database (DSN GsGoCMCloud,
    ''' the stand-in's demoL): the Schema tree lists its views, and a view picked shows its fields.
    ''' </summary>
    <Fact>
    Public Sub Z2_Form1DashboardListsTheViewsInTheSchemaTree()
        Dim main As JaldeLix.Form1 = Form1Dashboard()
        Using New Dialogs()
            Assert.Contains("vwHydrantInspection", Node(m_Dashboard.TreeView1, "Schema\Schema").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            m_Dashboard.TreeView1.SelectedNode = Node(m_Dashboard.TreeView1, "Schema\Schema\vwHydrant")
            Pump(Function() m_Dashboard.DataGridView1.RowCount > 0)
            Dim view As DataTable = Query(JaldeLix.g_GoContainer.ConnectionString, "select * from vwHydrant")
            Assert.Equal(view.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName), m_Dashboard.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("FieldName").Value)))
        End Using
        main.Close()
    End Sub

    ''' <summary>
    ''' Form1's Dashboard button on a new home folder: a report added under User Reports is written where
    ''' the tree reads it (Manager\GsGo\&lt;GoUID&gt;, the folder Form1's cloud settings make too), is
    ''' listed, and opens with its view's rows.
    ''' </summary>
    <Fact>
    Public Sub Z12_Form1DashboardAddedReportIsListedAndOpens()
        Dim main As JaldeLix.Form1 = Form1Dashboard()
        Using New Dialogs(Sub(f)
                              DirectCast(f, frmAddReport).TextBox1.Text = "Flushing"
                              DirectCast(f, frmAddReport).ComboBox1.Text = "vwHydrant"
                              DirectCast(f, frmAddReport).ComboBox2.Text = "<Default>"
                              DirectCast(f, frmAddReport).butOK.PerformClick()
                          End Sub)
            m_Dashboard.TreeView1.SelectedNode = Node(m_Dashboard.TreeView1, "User Reports\<Default>")
            m_Dashboard.AddReportMenuItem1.PerformClick()
            Assert.NotNull(Node(m_Dashboard.TreeView1, "User Reports\<Default>\Flushing"))
            Open(m_Dashboard, "User Reports\<Default>\Flushing")
            Assert.Equal(Query(JaldeLix.g_GoContainer.ConnectionString, "select * from vwHydrant").Rows.Count, m_Dashboard.DataGridView1.RowCount)
        End Using
        main.Close()
    End Sub

    ''' <summary>
    ''' The dashboard's Reporter menu on a User Report of vwHydrant (listed in the report list, Refresh All):
    ''' Form1's reporter lists the view's fields in Group 1 and Sum, and a group field and a Sum field
    ''' picked from them give each group's sum (the default Sum type, no units) and count.
    ''' </summary>
    <Fact>
    Public Sub Z13_Form1DashboardReporterSumsTheViewByAPickedField()
        Dim main As JaldeLix.Form1 = Form1Dashboard()
        IO.File.WriteAllText(Path.Combine(Path.GetDirectoryName(JaldeLix.g_RootWebIDPath.Replace("\", "/")), "DashboardReportList.go.txt"), "Hydrant totals^vwHydrant^Hydrants")
        Dim lists As New List(Of String), report As String = Nothing
        Dim reporter As Timer = EachShown(Of JaldeLix.frmReporter)(Sub(r)
                                                                      lists.Add(String.Join(",", r.cboGroup1.Items.Cast(Of String)))
                                                                      lists.Add(String.Join(",", r.cboSum.Items.Cast(Of String)))
                                                                      Pick(r.cboGroup1, "HydrantType")
                                                                      Pick(r.cboSum, "XLong")
                                                                      r.Button1.PerformClick()
                                                                      report = String.Join(";", r.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(x) String.Join("|", x.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).OrderBy(Function(s) s.ToLower()))
                                                                      r.Close()
                                                                  End Sub)
        Using New Dialogs()
            m_Dashboard.RefreshAllToolStripMenuItem.PerformClick()
            Open(m_Dashboard, "User Reports\Hydrants\Hydrant totals")
        End Using
        m_Dashboard.ReporterToolStripMenuItem.PerformClick()
        reporter.Stop()
        main.Close()
        Dim fields As String = String.Join(",", Query(JaldeLix.g_GoContainer.ConnectionString, "select * from vwHydrant").Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal({fields, fields}, lists)
        Dim totals As DataTable = Query(JaldeLix.g_GoContainer.ConnectionString, "select lower(ifnull(HydrantType, '')), total(XLong), count(*) from vwHydrant group by 1")
        Assert.Equal(String.Join(";", totals.Rows.Cast(Of DataRow).Select(Function(x) x(0) & "|" & Format(CDbl(x(1)), "0.00") & "|" & x(2)).OrderBy(Function(s) s)),
                     report.ToLower())
    End Sub

    <Fact>
    Public Sub Z2_TreeFills()
        Dim d As frmDashboard = Host()
        Using New Dialogs()
            Assert.NotNull(Node(d.TreeView1, "User Reports\Hydrants\My Hydrants"))
            Assert.Equal({"Feature Records", "Inspection Records", "New Features", "New Inspections"},
                         Node(d.TreeView1, "Workflow Reports\Hydrant Workflow").Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.NotNull(Node(d.TreeView1, "GIS Layers\Hydrants\Features"))
            Assert.NotNull(Node(d.TreeView1, "Schema"))
        End Using
    End Sub

    <Fact>
    Public Sub Z6_ViewOpensInGridWithCount()
        Dim d As frmDashboard = Host()
        Using New Dialogs()
            Open(d, "User Reports\Hydrants\My Hydrants")
            Assert.Equal(3, d.DataGridView1.RowCount)
            Assert.Equal("3", d.lblRecords.Text)
            Assert.False(d.DataGridView1.Columns("status").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Z7_FilterThenClear()
        Dim d As frmDashboard = Host()
        Using New Dialogs()
            Open(d, "User Reports\Hydrants\My Hydrants")
            Pick(d.cboViewCols.ComboBox, "status")
            Pick(d.cboViewOper.ComboBox, "Contains")
            d.cboViewValues.Text = "op"
            d.butViewFilter.PerformClick()
            Assert.Equal(2, d.DataGridView1.RowCount)
            Assert.Equal(Color.OrangeRed, d.ToolStrip1.BackColor)
            Assert.False(d.TreeView1.Enabled)
            d.butViewClearFilter.PerformClick()
            Assert.Equal(3, d.DataGridView1.RowCount)
            Assert.True(d.TreeView1.Enabled)
            ' "Is Empty" finds the rows whose cell is null (gsid 2 and 42 have no hydrantid)
            Pick(d.cboViewCols.ComboBox, "hydrantid")
            Pick(d.cboViewOper.ComboBox, "Is Empty")
            d.butViewFilter.PerformClick()
            Assert.Equal({2, 42}, d.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("gsid").Value)))
        End Using
    End Sub

    <Fact>
    Public Sub Z8_ExpressionBuilderWhere()
        Dim d As frmDashboard = Host()
        Using New Dialogs()
            Open(d, "User Reports\Hydrants\My Hydrants")
            d.chkBuildExpression.Checked = True
            Pick(d.cboViewCols.ComboBox, "gsstreet")
            Pick(d.cboViewOper.ComboBox, "StartsWith")
            d.cboViewValues.Text = "Ma"
            d.butAddtoExpression.PerformClick()
            Pick(d.cboViewCols.ComboBox, "status")
            Pick(d.cboViewOper.ComboBox, "=")
            d.cboViewValues.Text = "open"
            d.butAddtoExpression.PerformClick()
            Dim builder As frmExpressionBuilder = d.OwnedForms.OfType(Of frmExpressionBuilder).Single()
            Assert.Equal("gsstreet like 'Ma%' and status = 'open'", builder.GetWhereExpression())
            d.butViewFilter.PerformClick()
            Assert.Equal({1, 42}, d.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("gsid").Value)))
            d.chkBuildExpression.Checked = False
            Assert.Equal(3, d.DataGridView1.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub Z9_ExportViewToCsv()
        Dim target As String = NewFolder()
        Dim d As frmDashboard = Host()
        Scalar("update Hydrant set gsaddress = '12 ""A"" St' where gsid = 2")
        Using dlg As New Dialogs(Sub(f)
                                     DirectCast(f, frmExport).TextBox1.Text = target
                                     DirectCast(f, frmExport).TextBox2.Text = "hydrants"
                                     DirectCast(f, frmExport).butExport.PerformClick()
                                 End Sub)
            Open(d, "User Reports\Hydrants\My Hydrants")
            d.butViewExport.PerformClick()
            Dim lines() As String = File.ReadAllLines(Path.Combine(target, "hydrants.csv"))
            Assert.Equal(4, lines.Length)
            Assert.StartsWith("gsid,muid_g,created,", lines(0))
            Assert.EndsWith(",edittable,exp23_x", lines(0))
            Assert.StartsWith("""1"",""abc"",", lines(1))
            Assert.EndsWith(",""Hydrant"",""-84.87""", lines(1))
            Assert.Contains(",""12 """"A"""" St"",", lines(2))
            Assert.Contains("File exported.", dlg.Seen.Last())
        End Using
    End Sub

    <Fact>
    Public Sub Z18_HydrantCalculator()
        Dim d As frmDashboard = Host()
        Using New Dialogs(Yes, Yes, Yes)
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() d.UpdateFlowGPMToolStripMenuItem.PerformClick())
            Assert.Equal(839.0, CDbl(Scalar("select fhflowgpm from Hydrant where gsid = 1")))
            Run(d, Sub() d.UpdateFlow20PSIToolStripMenuItem.PerformClick())
            Assert.Equal(1219.9, CDbl(Scalar("select flow20psi from Hydrant where gsid = 1")), 6)
            Run(d, Sub() d.UpdateFHRatingToolStripMenuItem.PerformClick())
            Assert.Equal("Green", Scalar("select fhrating from Hydrant where gsid = 1"))
            Assert.Equal("Orange", Scalar("select fhrating from Hydrant where gsid = 2"))
            Assert.Equal("Blue", Scalar("select fhrating from Hydrant where gsid = 42"))
        End Using
    End Sub

    ''' <summary>
    ''' A batch edit on rows the database refuses to change (a trigger aborts each update) reports the
    ''' refused row updates. The typed answers go to its prompts, then Yes to its confirmation.
    ''' </summary>
    <Theory>
    <InlineData("UpdateFHRatingToolStripMenuItem", "")>
    <InlineData("FindAndReplaceStreetToolStripMenuItem", "st|Ave")>
    <InlineData("SplitNumberFromAddressToolStripMenuItem", Nothing)>
    Public Sub BatchEditReportsRefusedRowUpdates(menu As String, typed As String)
        Dim d As frmDashboard = Host()
        Query(ConnectionFor("t1"), "create trigger locked before update on Hydrant begin select raise(abort, 'locked'); end")
        Dim answers As New List(Of Action(Of Form))
        If typed IsNot Nothing Then
            answers.AddRange(typed.Split({"|"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(t) Type(t)))
            answers.Add(Yes)
        End If
        Using dlg As New Dialogs(answers.ToArray())
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() Field(Of ToolStripMenuItem)(d, "_" & menu).PerformClick())
            Assert.Contains("Errors occurred during update", dlg.Seen.Last())
        End Using
    End Sub

    ''' <summary>Calculate Lat Lng on a view whose match columns its table lacks: the refused row updates are reported.</summary>
    <Fact>
    Public Sub CalculateLatLngReportsRefusedRowUpdates()
        Dim d As frmDashboard = Host()
        Query(ConnectionFor("t1"), "drop view vwHydrant")
        Query(ConnectionFor("t1"), "create view vwHydrant as select *, 'Hydrant' as edittable, xlong as m_x, 'POINT' as geometry, " &
              "null as gsmatch, 0 as gsmatchcnt from Hydrant where flagdelete = 0")
        Using dlg As New Dialogs(Yes)
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() d.CalculateLatLngToolStripMenuItem.PerformClick())
            Assert.Contains("Errors occurred during update", dlg.Seen.Last())
        End Using
    End Sub

    <Fact>
    Public Sub Z10_ZoomToRaisesTheRowsLatLon()
        Dim d As frmDashboard = Host()
        Using New Dialogs()
            Dim zoomed As New List(Of Double)
            AddHandler d.ZoomToEvent, Sub(lat, lon) zoomed.AddRange({lat, lon})
            Open(d, "User Reports\Hydrants\My Hydrants")
            d.DataGridView1.CurrentCell = d.DataGridView1.Rows(1).Cells("gsid")
            d.butZoomTo.PerformClick()
            Assert.Equal({38.2, -84.86}, zoomed)
        End Using
    End Sub

    ''' <summary>Zoom To on a row whose longitude is null says it found no valid X,Y.</summary>
    <Fact>
    Public Sub ZoomToARowWithANullCoordinateSaysSo()
        Dim d As frmDashboard = Host()
        Scalar("update Hydrant set xlong = null where gsid = 2")
        Using dlg As New Dialogs()
            Open(d, "User Reports\Hydrants\My Hydrants")
            d.DataGridView1.CurrentCell = d.DataGridView1.Rows(1).Cells("gsid")
            d.butZoomTo.PerformClick()
            Assert.Contains("Could not find valid X,Y", dlg.Seen.Last())
        End Using
    End Sub

    <Fact>
    Public Sub Z12_AddUserReport()
        Dim d As frmDashboard = Host()
        Dim offered As New List(Of String)
        Using New Dialogs(Sub(f)
                              offered.AddRange(DirectCast(f, frmAddReport).ComboBox1.Items.Cast(Of String))
                              DirectCast(f, frmAddReport).TextBox1.Text = "Flushing"
                              DirectCast(f, frmAddReport).ComboBox1.Text = "vwHydrant"
                              DirectCast(f, frmAddReport).ComboBox2.Text = "Hydrants"
                              DirectCast(f, frmAddReport).butOK.PerformClick()
                          End Sub)
            d.TreeView1.SelectedNode = Node(d.TreeView1, "User Reports\Hydrants")
            d.AddReportMenuItem1.PerformClick()
            Assert.Equal({"vwHydrant", "repnewHydrantInspection"}, offered)
            Assert.Equal("|My Hydrants^vwHydrant^Hydrants|Flushing^vwHydrant^Hydrants", File.ReadAllText(Path.Combine(m_Folder, "DashboardReportList.go.txt")))
            Open(d, "User Reports\Hydrants\Flushing")
            Assert.Equal(3, d.DataGridView1.RowCount)
        End Using
    End Sub

    ''' <summary>Deleting a report leaves an entry that it is the start of (same name and view, longer folder).</summary>
    <Fact>
    Public Sub Z12_DeleteUserReportKeepsTheLongerEntry()
        Dim d As frmDashboard = Host()
        Dim list As String = Path.Combine(m_Folder, "DashboardReportList.go.txt")
        File.WriteAllText(list, "|My Hydrants^vwHydrant^Hydrants|My Hydrants^vwHydrant^Hydrants Old")
        Using New Dialogs()
            d.TreeView1.SelectedNode = Node(d.TreeView1, "User Reports\Hydrants\My Hydrants")
            d.DeleteReportMenuItem1.PerformClick()
            Assert.Equal("|My Hydrants^vwHydrant^Hydrants Old", File.ReadAllText(list))
        End Using
    End Sub

    <Fact>
    Public Sub Z13_QueryTool()
        Dim d As frmDashboard = Host()
        Using New Dialogs()
            d.TabControl1.SelectedTab = d.TabPage4
            d.txtSQL.Text = "select gsid from Hydrant where status = 'open'"
            d.Button1.PerformClick()
            Assert.Equal(2, d.DataGridView3.RowCount)
            Assert.Equal("Select; Returned Rows = 2", d.txtSQLMsg.Text)
            d.txtSQL.Text = "update Hydrant set status = 'closed' where gsid = 42"
            d.Button1.PerformClick()
            Assert.Equal("Update; Number of rows affected: 1", d.txtSQLMsg.Text)
        End Using
    End Sub

    ''' <summary>
    ''' A statement run from the query tool closes its connection, whether it runs (an insert) or is
    ''' refused (a misspelt table): the message says which, and the driver's trace shows a close for each open.
    ''' </summary>
    <Theory>
    <InlineData("insert into Hydrant (gsid, muid_g) values (43, 'jkl')", "Query; Number of rows affected: 1")>
    <InlineData("delete from Hydrants where gsid = 42", "Delete; Error: ")>
    <InlineData("update Hydrants set status = 'closed' where gsid = 42", "Update; Error: ")>
    Public Sub QueryToolClosesTheConnectionOfAStatement(sql As String, message As String)
        Dim d As frmDashboard = Host()
        Dim trace As String = Path.Combine(m_Folder, "trace.txt")
        d.SetServerName("GalveRioSQL", ConnectionFor("[WEBID]") & "Tracefile=" & trace & ";")
        Using New Dialogs()
            d.TabControl1.SelectedTab = d.TabPage4
            d.txtSQL.Text = sql
            d.Button1.PerformClick()
            Assert.StartsWith(message, d.txtSQLMsg.Text)
            Dim lines() As String = File.ReadAllLines(trace)
            Assert.Equal(lines.Count(Function(l) l.StartsWith("-- sqlite3_open")), lines.Count(Function(l) l.StartsWith("-- sqlite3_close")))
        End Using
    End Sub

    <Fact>
    Public Sub Z14_SaveUserSqlReport()
        Dim d As frmDashboard = Host()
        Using dlg As New Dialogs(Type("hyd"))
            d.TabControl1.SelectedTab = d.TabPage4
            d.txtSQL.Text = "select * from (select * from Hydrant) msqry"
            d.butSaveUserReport.PerformClick()
            Assert.Equal(d.txtSQL.Text, File.ReadAllText(Path.Combine(m_Folder, "hyd.sql.txt")))
            Assert.Contains("File Saved", dlg.Seen.Last())
            d.txtSQL.Text = "select 1"
            d.butSaveUserReport.PerformClick()
            Assert.Contains("Statement is not formatted properly.", dlg.Seen.Last())
            Assert.Single(Directory.GetFiles(m_Folder, "*.sql.txt"))
        End Using
    End Sub

    ''' <summary>An "ma" account opens a user SQL report: its query runs and fills the grid.</summary>
    <Fact>
    Public Sub Z14_UserSqlReportOpensForAnMaAccount()
        Dim d As frmDashboard = Host()
        File.WriteAllText(Path.Combine(m_Folder, "hyd.sql.txt"), "select * from (select * from Hydrant) msqry")
        File.WriteAllText(Path.Combine(m_Folder, "DashboardReportList.go.txt"), "|Hyd^hyd.sql.txt^Hydrants")
        Using New Dialogs()
            d.SetIxtaVikType("ma", True)
            Try
                d.FillReportList()
                Open(d, "User Reports\Hydrants\Hyd")
                Assert.Equal(3, d.DataGridView1.RowCount)
            Finally
                d.SetIxtaVikType("", True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Z15_FieldUpdatePreviewAndUpdate()
        Dim d As frmDashboard = Host()
        Using dlg As New Dialogs(Yes)
            d.TabControl1.SelectedTab = d.TabPage3
            Dim table As TreeNode = Node(d.TreeView2, "Hydrant Workflow\Hydrant")
            d.TreeView2.SelectedNode = table
            d.TreeView2.SelectedNode = table.Nodes("status")
            d.TextBox2.Text = "gsid = 1"
            Pick(d.cboOption, "Make Upper Case")
            d.Button5.PerformClick()
            Assert.Equal(1, d.DataGridView2.RowCount)
            Assert.Equal({"open", "OPEN"}, {d.DataGridView2.Rows(0).Cells("Current").Value, d.DataGridView2.Rows(0).Cells("NewValue").Value})
            d.Button6.PerformClick()
            Assert.Equal("OPEN", Scalar("select status from Hydrant where gsid = 1"))
            Assert.Contains("No errors", dlg.Seen.Last())
            ' A new option needs a new preview before Update
            Assert.True(d.Button6.Enabled)
            Pick(d.cboOption, "Make Lower Case")
            Assert.False(d.Button6.Enabled)
        End Using
    End Sub

    ''' <summary>Make Upper Case on a null value (hydrantid of gsid 2) leaves it null.</summary>
    <Fact>
    Public Sub Z15_FieldUpdateUpperCaseLeavesANullValueNull()
        Dim d As frmDashboard = Host()
        Using New Dialogs(Yes)
            d.TabControl1.SelectedTab = d.TabPage3
            Dim table As TreeNode = Node(d.TreeView2, "Hydrant Workflow\Hydrant")
            d.TreeView2.SelectedNode = table
            d.TreeView2.SelectedNode = table.Nodes("hydrantid")
            d.TextBox2.Text = "gsid = 2"
            Pick(d.cboOption, "Make Upper Case")
            d.Button5.PerformClick()
            d.Button6.PerformClick()
            Assert.Equal(DBNull.Value, Scalar("select hydrantid from Hydrant where gsid = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub Z17_FlagReviewActsOnTheFilteredRows()
        Dim d As frmDashboard = Host()
        Using New Dialogs(Yes)
            Open(d, "User Reports\Hydrants\My Hydrants")
            Pick(d.cboViewCols.ComboBox, "status")
            Pick(d.cboViewOper.ComboBox, "=")
            d.cboViewValues.Text = "closed"
            d.butViewFilter.PerformClick()
            Run(d, Sub() d.FlagOnToolStripMenuItem.PerformClick())
            Assert.Equal("Yes", Scalar("select flagreview from Hydrant where gsid = 2"))
            Assert.Equal(0, CInt(Scalar("select count(*) from Hydrant where flagreview = 'Yes' and gsid <> 2")))
            Assert.Equal(Color.DarkGray, d.ToolStrip1.BackColor)
            Assert.Equal(3, d.DataGridView1.RowCount)
        End Using
    End Sub

    ''' <summary>Gives vwHydrant the asset columns that the Asset Management edits ask for (its table lacks them).</summary>
    Private Sub ShowAssetColumns()
        Query(ConnectionFor("t1"), "drop view vwHydrant")
        Query(ConnectionFor("t1"), "create view vwHydrant as select *, 'Hydrant' as edittable, xlong as m_x, 'POINT' as geometry, " &
              "'Good' as assetcondition, 50 as lifecycle, null as installationdate from Hydrant where flagdelete = 0")
    End Sub

    ''' <summary>Update Condition on a view whose asset columns its table lacks: the refused row updates are reported.</summary>
    <Fact>
    Public Sub UpdateConditionReportsRefusedRowUpdates()
        Dim d As frmDashboard = Host()
        ShowAssetColumns()
        Using dlg As New Dialogs(Type("Poor"), Yes)
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() d.UpdateConditionToolStripMenuItem.PerformClick())
            Assert.Contains("Errors occurred during update", dlg.Seen.Last())
        End Using
    End Sub

    ''' <summary>Update Cost Factor in a comma-decimal culture stores the typed fraction, written with a point.</summary>
    <Fact>
    Public Sub UpdateCostFactorStoresATypedFractionInACommaCulture()
        Dim d As frmDashboard = Host()
        Query(ConnectionFor("t1"), "alter table Hydrant add column costfactor nvarchar(50)")
        ShowAssetColumns()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using New Dialogs(Type("1,5"), Yes)
                Open(d, "User Reports\Hydrants\My Hydrants")
                Run(d, Sub() d.UpdateCostFactorToolStripMenuItem.PerformClick())
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal("1.5", Scalar("select costfactor from Hydrant where gsid = 1"))
    End Sub

    <Fact>
    Public Sub Z33_RelatedRecords()
        Dim d As frmDashboard = Host()
        Using New Dialogs()
            d.chkRelatedView.Checked = True
            Pick(d.cboWF, "Hydrant")
            d.chkUseInspection.Checked = True
            Open(d, "User Reports\Hydrants\My Hydrants")
            d.DataGridView1.CurrentCell = d.DataGridView1.Rows(0).Cells("gsid")
            Assert.Equal(2, d.DataGridView4.RowCount)
            d.DataGridView1.CurrentCell = d.DataGridView1.Rows(1).Cells("gsid")
            Assert.Equal(1, d.DataGridView4.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub Z22_SplitHouseNumber()
        Dim d As frmDashboard = Host()
        Using New Dialogs()
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() d.SplitNumberFromAddressToolStripMenuItem.PerformClick())
            Assert.Equal({"123", "Main St"}, {Scalar("select gsnum from Hydrant where gsid = 1"), Scalar("select gsstreet from Hydrant where gsid = 1")})
            Assert.Equal({DBNull.Value, "Oak Ave"}, {Scalar("select gsnum from Hydrant where gsid = 2"), Scalar("select gsstreet from Hydrant where gsid = 2")})
        End Using
    End Sub

    <Fact>
    Public Sub Z21_FindAndReplaceStreet()
        Dim d As frmDashboard = Host()
        Using New Dialogs(Type("st"), Type("Ave"), Yes)
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() d.FindAndReplaceStreetToolStripMenuItem.PerformClick())
            Assert.Equal("MAIN AVE", Scalar("select gsstreet from Hydrant where gsid = 1"))
            Assert.Equal("Oak Ave", Scalar("select gsstreet from Hydrant where gsid = 2"))
        End Using
    End Sub

    ''' <summary>Street Match writes the street typed in its street box (no list item picked) to the picked record.</summary>
    <Fact>
    Public Sub StreetMatchWritesATypedStreet()
        Dim d As frmDashboard = Host()
        Using New Dialogs(Sub(f)
                              Dim m As frmStreetMatch = DirectCast(f, frmStreetMatch)
                              m.ComboBox1.SelectedItem = "gsaddress"
                              m.lstStreets.SelectedItem = "Oak Ave:2"
                              m.lstGs.Text = "Elm St"
                              m.Button1.PerformClick()
                              m.Close()
                          End Sub)
            Open(d, "User Reports\Hydrants\My Hydrants")
            d.StreetMatchToolToolStripMenuItem.PerformClick()
            Assert.Equal("Elm St", Scalar("select gsstreet from Hydrant where gsid = 2"))
        End Using
    End Sub

    <Fact>
    Public Sub Z25_YearPlusGsidIDs()
        Dim d As frmDashboard = Host()
        Using New Dialogs(Type("hydrantid"), Yes)
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() d.YearPlusGSIDToolStripMenuItem.PerformClick())
            Assert.Equal(Now.Year & "_00042", Scalar("select hydrantid from Hydrant where gsid = 42"))
            Assert.Equal("H-0001", Scalar("select hydrantid from Hydrant where gsid = 1"))
        End Using
    End Sub

    <Fact>
    Public Sub Z26_RemoveDuplicates()
        Dim d As frmDashboard = Host()
        Using New Dialogs(Type("gsstreet"), Yes)
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() d.RemoveDuplicatesToolStripMenuItem.PerformClick())
            Assert.Equal({0, 0, 1}, {1, 2, 42}.Select(Function(id) CInt(Scalar("select flagdelete from Hydrant where gsid = " & id))))
            Assert.Equal(2, d.DataGridView1.RowCount)
        End Using
    End Sub

    ''' <summary>Route Description counts each street's meters: Main, Main, Oak give 2 and 1.</summary>
    <Fact>
    Public Sub Z24_RouteDescriptionCountsEachStreetsMeters()
        Dim d As frmDashboard = Host()
        For Each sql As String In {"alter table Hydrant add column route nvarchar(50)", "alter table Hydrant add column description nvarchar(500)",
                "update Hydrant set route = 'R1'", "create table cismeters (route nvarchar(50), stop int, gsmatch nvarchar(250), gsstreet nvarchar(250))",
                "insert into cismeters values ('R1', 1, '1 Main St', 'Main St'), ('R1', 2, '3 Main St', 'Main St'), ('R1', 3, '2 Oak Ave', 'Oak Ave')"}
            Query(ConnectionFor("t1"), sql)
        Next
        Using New Dialogs()
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() d.RouteDescriptionToolStripMenuItem.PerformClick())
            Assert.Equal("Start Route: R1 at 1 Main St" & vbCrLf & "Main St Cnt = 2" & vbCrLf & "Oak Ave Cnt = 1" & vbCrLf & "End Route", Scalar("select description from Hydrant where gsid = 1"))
        End Using
    End Sub

    ''' <summary>
    ''' Route Description with no meter table says it stopped; with the table, a row with no route
    ''' (gsid 1) doesn't stop the rows after it.
    ''' </summary>
    <Fact>
    Public Sub RouteDescriptionReportsAFailedReadAndGoesPastARowWithNoRoute()
        Dim d As frmDashboard = Host()
        For Each sql As String In {"alter table Hydrant add column route nvarchar(50)", "alter table Hydrant add column description nvarchar(500)",
                "update Hydrant set route = 'R1' where gsid <> 1"}
            Query(ConnectionFor("t1"), sql)
        Next
        Using dlg As New Dialogs()
            Open(d, "User Reports\Hydrants\My Hydrants")
            Run(d, Sub() d.RouteDescriptionToolStripMenuItem.PerformClick())
            Assert.Contains("stopped before all records were updated", dlg.Seen.Last())
            Query(ConnectionFor("t1"), "create table cismeters (route nvarchar(50), stop int, gsmatch nvarchar(250), gsstreet nvarchar(250))")
            Query(ConnectionFor("t1"), "insert into cismeters values ('R1', 1, '2 Oak Ave', 'Oak Ave')")
            Run(d, Sub() d.RouteDescriptionToolStripMenuItem.PerformClick())
            Assert.Equal("Start Route: R1 at 2 Oak Ave" & vbCrLf & "Oak Ave Cnt = 1" & vbCrLf & "End Route", Scalar("select description from Hydrant where gsid = 42"))
        End Using
    End Sub

    ''' <summary>
    ''' Road Search Model makes the RS- table on the dashboard's connection: its SQL Server SQL is refused
    ''' here, and the driver's trace of that connection shows it came.
    ''' </summary>
    <Fact>
    Public Sub Z29_RoadSearchModelRunsOnTheDashboardConnection()
        Dim d As frmDashboard = Host()
        Dim trace As String = Path.Combine(m_Folder, "trace.txt")
        d.SetServerName("GalveRioSQL", ConnectionFor("[WEBID]") & "Tracefile=" & trace & ";")
        Using New Dialogs()
            Open(d, "User Reports\Hydrants\My Hydrants")
            d.RoadSearchMoelToolStripMenuItem.PerformClick()
            Assert.Contains("SET ANSI_NULLS ON", File.ReadAllText(trace))
        End Using
    End Sub

End Class
