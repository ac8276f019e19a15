Imports System.IO
Imports System.Windows.Forms
Imports JaldeLix
Imports Xunit

''' <summary>
''' JaldeLix's main window, Form1: the program started as a process under the test's display, and
''' Form1 made in the test behind the sign-in, its joined menu items, buttons, timers, workers and
''' hosted forms run by clicking their controls.
''' </summary>
<Collection("JaldeLix globals")>
Public Class Form1Tests
    Implements IDisposable

    Private m_Form As Form1
    Private m_SignIn As String = ""
    Private ReadOnly m_NoLocalSQL As Boolean = g_NoLocalSQL
    Private ReadOnly m_Context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current

    ''' <summary>
    ''' Form1 in standard mode, begun behind the sign-in: an account of the local store is signed in
    ''' (g_GoContainer set), and the sign-in dialog that New shows is closed with its close box (not
    ''' Cancel, which clears g_GoContainer), so startup goes on. No licence file is written, so
    ''' CheckAuthorization leaves the form "Not Activated"; with argActivated the test then sets
    ''' what CheckAuthorization sets once the file checks out, and enables the tabs.
    ''' </summary>
    Private Function StartSignedIn(Optional argActivated As Boolean = True) As Form1
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim blob As GalveRio.GsGoBlobService = SignedIn()
        g_GoContainer.Description = "Test account"
        Dim acct As String = g_Acct
        Dim goUID As String = g_GoUID
        g_NoLocalSQL = True
        WhenShown(Of frmAuthentication)(Sub(f)
                                            m_SignIn = f.Text
                                            f.Close()
                                        End Sub)
        m_Form = New Form1
        If argActivated Then
            g_Blob = blob
            g_Acct = acct
            g_GoUID = goUID
            g_GoPlan = blob.GoUser.GoPlan
            g_Expires = blob.GoUser.Expires
            g_MediaLog = New DataSet
            With g_MediaLog.Tables.Add("medialog").Columns
                .Add("LogTime", GetType(DateTime))
                .Add("Success", GetType(Boolean))
                .Add("Folder", GetType(String))
                .Add("Name", GetType(String))
                .Add("Size", GetType(Double))
            End With
            m_Form.TabControl1.Enabled = True
        End If
        m_Form.Show()
        Application.DoEvents()
        Return m_Form
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If m_Form IsNot Nothing Then m_Form.Dispose()
        g_NoLocalSQL = m_NoLocalSQL
        Threading.SynchronizationContext.SetSynchronizationContext(m_Context)
    End Sub

    ''' <summary>
    ''' The program, as built beside its project (in the tests' configuration), started as its own
    ''' process on this display, with a fresh home folder.
    ''' </summary>
    Private Shared Function StartProgram(argHome As String, argCommand As String) As Process
        Dim built As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c))
        Dim exe As String = RepoPath("JaldeLix", "bin", built.Parent.Name, built.Name, "JaldeLix.exe")
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & argCommand) With {
            .UseShellExecute = False, .WorkingDirectory = argHome}
        psi.EnvironmentVariables("HOME") = argHome
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(psi)
    End Function

    Private Shared Function XDo(argArgs As String) As String
        Return Run("xdotool", argArgs).Trim()
    End Function

    ''' <summary>The first window whose title matches argTitle, waiting up to argSeconds; "" if none.</summary>
    Private Shared Function FindWindow(argTitle As String, argSeconds As Integer) As String
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do
            Dim ids As String = XDo("search --name """ & argTitle & """")
            If ids <> "" Then Return ids.Split(ControlChars.Lf)(0)
            If sw.ElapsedMilliseconds > argSeconds * 1000 Then Return ""
            Threading.Thread.Sleep(250)
        Loop
    End Function

    ''' <summary>"JaldeLix.exe 3dtools" starts without the sign-in and shows Form1 as the 3D tools.</summary>
    <Fact>
    Public Sub ThreeDToolsModeShowsForm1()
        Using p As Process = StartProgram(NewFolder(), "3dtools")
            Try
                Assert.NotEqual("", FindWindow("^DalneRex GO 3D Tools-", 90))
                Assert.False(p.HasExited)
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' "JaldeLix.exe" in standard mode shows the sign-in first; an unknown account is refused (the
    ''' sign-in ran, wrote no licence file, and the dialog stays), and Cancel ends the program
    ''' before Form1 starts (StartUpStandard would make the FieldProjects folder).
    ''' </summary>
    <Fact>
    Public Sub StandardModeSignInRefusesAndCancelEnds()
        Dim home As String = NewFolder()
        Using p As Process = StartProgram(home, "")
            Try
                Dim w As String = FindWindow("^DalneRex AM Tools Sign In", 90)
                Assert.NotEqual("", w)
                ' The UserID and Password boxes, Sign In and Cancel, where Mono lays them out in the window.
                XDo("mousemove --window " & w & " 272 94 click 1")
                XDo("type --delay 20 nobody-here")
                XDo("mousemove --window " & w & " 272 130 click 1")
                XDo("type --delay 20 wrongpw")
                XDo("mousemove --window " & w & " 214 189 click 1")
                Dim manager As String = Path.Combine(home, "DalneRex GO", "Manager")
                Dim sw As Stopwatch = Stopwatch.StartNew()
                Do Until Directory.Exists(Path.Combine(manager, "_temp")) OrElse sw.ElapsedMilliseconds > 20000
                    Threading.Thread.Sleep(100)
                Loop
                Threading.Thread.Sleep(1000)
                Assert.True(Directory.Exists(Path.Combine(manager, "_temp")))
                Assert.False(File.Exists(Path.Combine(manager, "_GoTools", "GoTools.cfg")))
                Assert.False(p.HasExited)
                Assert.Equal(w, FindWindow("^DalneRex AM Tools Sign In", 1))

                XDo("mousemove --window " & w & " 331 189 click 1")
                Assert.True(p.WaitForExit(20000))
                Assert.False(Directory.Exists(Path.Combine(home, "DalneRex GO", "FieldProjects")))
            Finally
                If Not p.HasExited Then p.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Standard startup behind the sign-in: the sign-in is shown first; once it closes with an
    ''' account, Form1 shows with the GIS Connect tab removed and the DeedRunner tool in its tab, and
    ''' the licence check stays in force: without its licence file the form is not activated, the
    ''' tabs stay disabled and the plan counts as Bronze (no dashboard).
    ''' </summary>
    <Fact>
    Public Sub StandardStartShowsForm1BehindTheSignIn()
        g_IsBronze = True ' the program's value before any licence check (other tests pass one)
        Dim f1 As Form1 = StartSignedIn(False)
        Assert.Equal("DalneRex AM Tools Sign In...", m_SignIn)
        Assert.True(f1.Visible)
        Assert.StartsWith("DalneRex GO Cloud - AM Tools-", f1.Text)
        Assert.DoesNotContain("GIS Connect", f1.TabControl3.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
        Assert.NotEmpty(f1.panDRun.Controls)
        Assert.Equal("Not Activated", f1.labelActivated.Text)
        Assert.False(f1.TabControl1.Enabled)
        Assert.False(f1.tlDashboard.Enabled)
    End Sub

    ''' <summary>The alternate password saved (encrypted in the settings) shows again at the next start.</summary>
    <Fact>
    Public Sub AlternatePasswordSavedShowsAtTheNextStart()
        Dim f1 As Form1 = StartSignedIn()
        f1.txtAltPwd.Text = "Secret1"
        ShowTabsOf(f1.butSaveAltPwd)
        f1.butSaveAltPwd.PerformClick()
        f1.Dispose()
        Try
            Assert.Equal("Secret1", StartSignedIn().txtAltPwd.Text)
        Finally
            SaveSetting("DalneRex GO", "AM Tools", "Alternate", "")
        End Try
    End Sub

    ''' <summary>
    ''' The Query tab's Execute runs the SQL typed on the local database (g_CS, Database=MASTER,
    ''' here a SQLite file reached through the SQL Server stand-in) and shows the rows.
    ''' </summary>
    <Fact>
    Public Sub QueryTabExecuteShowsTheRows()
        Dim folder As String = NewFolder()
        For Each sql As String In {"create table wells (name text, depth real)", "insert into wells values ('w1', 12.5), ('w2', 30)"}
            Query("Driver={SQLite3};Database=" & Path.Combine(folder, "MASTER") & ";", sql)
        Next
        Dim f1 As Form1 = StartSignedIn()
        Dim cwd As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = folder
        Try
            ShowTabsOf(f1.Button2)
            f1.txtSQL.Text = "select name from wells where depth > 20"
            f1.Button2.PerformClick()
        Finally
            Environment.CurrentDirectory = cwd
        End Try
        Dim rows As DataTable = CType(f1.DataGridView3.DataSource, DataTable)
        Assert.Equal("w2", rows.Rows.Cast(Of DataRow).Single()("name"))
        Assert.Equal("Select; Returned Rows = 1", f1.txtSQLMsg.Text)
    End Sub

    ''' <summary>The dashboard's copy button with its SQL box still empty (no table picked) copies nothing and raises nothing.</summary>
    <Fact>
    Public Sub DashboardCopyWithTheSqlBoxEmptyDoesNothing()
        Dim f1 As Form1 = StartSignedIn()
        ShowTabsOf(f1.butCopy)
        Assert.Equal("", f1.txtsql5.Text)
        CallPrivate(f1, "butCopy_Click", f1.butCopy, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The media timer's Tick starts the media sync worker: its DoWork downloads the account's
    ''' cloud media (lm/&lt;muid&gt;) into the media folder and logs it, and RunWorkerCompleted sets
    ''' the status back to "Waiting..." and restarts the timer.
    ''' </summary>
    <Fact>
    Public Sub MediaTimerSyncsTheCloudMedia()
        Dim f1 As Form1 = StartSignedIn()
        Dim photo As String = Path.Combine(NewFolder(), "p1.png")
        File.WriteAllText(photo, "png")
        g_Blob.UploadTo("lm/m1", photo)
        g_RootMediaMapFolder = NewFolder()
        Dim timer As Timer = Field(Of Timer)(f1, "_m_TimerGetMedia")
        Dim worker As System.ComponentModel.BackgroundWorker = Field(Of System.ComponentModel.BackgroundWorker)(f1, "_m_WorkerGetMedia")
        ' What Form1's own Tick and RunWorkerCompleted left, read right after each of them runs.
        Dim afterTick As String = "", afterRun As String = "", timerRestarted As Boolean, runs As Integer
        AddHandler timer.Tick, Sub() afterTick = f1.txtSyncRunning.Text
        AddHandler worker.RunWorkerCompleted, Sub()
                                                  afterRun = f1.txtSyncRunning.Text
                                                  timerRestarted = timer.Enabled
                                                  timer.Enabled = False
                                                  runs += 1
                                              End Sub
        Try
            timer.Interval = 10
            timer.Enabled = True
            Pump(Function() runs > 0)
        Finally
            timer.Enabled = False
        End Try
        Assert.Equal("Running...", afterTick)
        Assert.Equal("png", File.ReadAllText(Path.Combine(g_RootMediaMapFolder, "m1", "p1.png")))
        Assert.Equal("p1.png", g_MediaLog.Tables(0).Rows.Cast(Of DataRow).Single()("Name"))
        Assert.Equal("Waiting...", afterRun)
        Assert.True(timerRestarted)
    End Sub

    ''' <summary>
    ''' The media grid's Merge Local and Cloud uploads each selected row's local files that its cloud
    ''' folder lacks: a.jpg where the cloud holds aa.jpg, and a name that only another row's cloud holds.
    ''' </summary>
    <Fact>
    Public Sub MediaMergeUploadsEachRowsMissingFiles()
        Dim f1 As Form1 = StartSignedIn()
        g_RootMediaMapFolder = NewFolder()
        For Each name As String In {"m1/aa.jpg", "m1/a.jpg", "m2/a.jpg", "m2/aa.jpg"}
            Directory.CreateDirectory(Path.Combine(g_RootMediaMapFolder, Path.GetDirectoryName(name)))
            File.WriteAllText(Path.Combine(g_RootMediaMapFolder, name), name)
        Next
        g_Blob.UploadTo("lm/m1", Path.Combine(g_RootMediaMapFolder, "m1", "aa.jpg"))
        g_Blob.UploadTo("lm/m2", Path.Combine(g_RootMediaMapFolder, "m2", "a.jpg"))
        Dim rows As New DataTable
        rows.Columns.Add("muid_g")
        rows.Rows.Add("m1")
        rows.Rows.Add("m2")
        ShowTabsOf(f1.DataGridView8)
        f1.DataGridView8.DataSource = rows
        f1.DataGridView8.SelectAll()
        Assert.Equal(2, f1.DataGridView8.SelectedRows.Count)
        Using answer As Timer = AnswerMessages(New List(Of String))
            CallPrivate(f1, "MergeLocalAndCloudToolStripMenuItem_Click", f1.MergeLocalAndCloudToolStripMenuItem, EventArgs.Empty)
        End Using
        Assert.True(g_Blob.BlobExists("lm/m1", "a.jpg"))
        Assert.True(g_Blob.BlobExists("lm/m2", "aa.jpg"))
    End Sub

    ''' <summary>
    ''' The dashboard's Address Dups Tool menu item opens the tool beside the grid; the tool follows
    ''' the grid's current row, moves that feature to the address found, and Form1 marks the row's
    ''' dupflg (FeatureUpdated); once the tool is closed (FormClosed) the menu opens a new one.
    ''' </summary>
    <Fact>
    Public Sub AddressDupsToolFlagsTheGridRow()
        Dim f1 As Form1 = StartSignedIn()
        Dim db As String = Path.Combine(NewFolder(), "acctL")
        Dim cs As String = "Driver={SQL Server};Server=127.0.0.1;Database=" & db & ";Uid=gsgo;Pwd=gsgo;"
        For Each sql As String In {"create table Hydrant (muid_g text, xlong real, ylat real, dupflg text)",
                                   "insert into Hydrant values ('m1', -84, 38, null), ('m2', -84, 38, 'dup')"}
            Query(cs, sql)
        Next
        g_GoContainer.ConnectionString = cs
        Dim search As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "DalneRex GO", "Manager", "GsGo", g_GoContainer.GoUID, "GcSearch")
        Directory.CreateDirectory(search)
        Dim addresses As New DataTable("gcaddress")
        addresses.Columns.Add("address")
        addresses.Columns.Add("x1", GetType(Double))
        addresses.Columns.Add("y1", GetType(Double))
        addresses.Rows.Add("12 Main St", -84.5, 38.25)
        addresses.Rows.Add("7 Oak Ave", -84.6, 38.3)
        addresses.WriteXml(Path.Combine(search, "gcaddress.shp.gse.xml"), XmlWriteMode.WriteSchema)

        ShowTabsOf(f1.TreeView2)
        f1.cboSource.Text = "Cloud Layers"
        Dim node As TreeNode = f1.TreeView2.Nodes.Add("Hydrant", "Hydrant")
        node.Tag = cs
        f1.TreeView2.SelectedNode = node
        f1.AddressDupsToolToolStripMenuItem.PerformClick()
        Dim tool As frmAddressDupsTool = Application.OpenForms.OfType(Of frmAddressDupsTool).Single()
        f1.DataGridView1.CurrentCell = f1.DataGridView1.Rows(1).Cells(0)
        Assert.Equal({"m2", "Hydrant", "dup"}, {tool.txtMuid_G.Text, tool.txtTable.Text, tool.txtDupsFlag.Text})
        ' Find before a search field is chosen finds nothing
        tool.butFind.PerformClick()
        Assert.Empty(tool.ListBox1.Items)
        tool.cboSearchFields.Text = "address"
        tool.TextBox1.Text = "main"
        tool.butFind.PerformClick()
        tool.ListBox1.SelectedIndex = 0
        tool.ToolStripButton1.PerformClick()

        Assert.Equal("moved to address", tool.txtDupsFlag.Text)
        Assert.Equal("moved to address", f1.DataGridView1.Rows(1).Cells("dupflg").Value)
        Dim row As DataRow = Query(cs, "select xlong, ylat, dupflg from Hydrant where muid_g = 'm2'").Rows(0)
        Assert.Equal({-84.5, 38.25}, {CDbl(row("xlong")), CDbl(row("ylat"))})
        tool.Close()
        f1.AddressDupsToolToolStripMenuItem.PerformClick()
        Dim reopened As frmAddressDupsTool = Application.OpenForms.OfType(Of frmAddressDupsTool).Single()
        Assert.NotSame(tool, reopened)
        reopened.Close()
    End Sub

    ''' <summary>
    ''' The Map button toggles (CheckOnClick): checked it opens the internal map beside Z-Tools
    ''' (which is not installed here, so it says so), unchecked it hides the map.
    ''' </summary>
    <Fact>
    Public Sub MapButtonShowsAndHidesTheInternalMap()
        Dim f1 As Form1 = StartSignedIn()
        Dim said As String = ""
        Dim tm As Timer = Answering(Sub(box)
                                        said &= Field(Of String)(box, "msgbox_text") & ";"
                                        box.Close()
                                    End Sub)
        f1.butMap.PerformClick()
        Dim map As frmZMap = Application.OpenForms.OfType(Of frmZMap).Single()
        Assert.True(f1.butMap.Checked)
        Assert.True(map.Visible)
        Assert.Same(map, g_mapForm)
        f1.butMap.PerformClick()
        Assert.False(map.Visible)
        Assert.Equal("Z-Tools not found;Z-Tools not found;", said)
        tm.Dispose()
        map.Dispose()
    End Sub

    ''' <summary>Z-Tools started from the Map button starts again from it once it has closed.</summary>
    <Fact>
    Public Sub ZToolsStartsAgainAfterItCloses()
        Dim f1 As Form1 = StartSignedIn()
        Dim folder As String = NewFolder()
        Dim log As String = IO.Path.Combine(folder, "started.txt")
        f1.txtZToolsPath.Text = IO.Path.Combine(folder, "ztools.sh")
        IO.File.WriteAllText(f1.txtZToolsPath.Text, "#!/bin/sh" & vbLf & "echo started >> '" & log & "'" & vbLf)
        Process.Start("chmod", "+x """ & f1.txtZToolsPath.Text & """").WaitForExit()
        For Each n As Integer In {1, 2}
            f1.butMap.PerformClick()
            Dim until As Date = Now.AddSeconds(10)
            While Now < until AndAlso (Not IO.File.Exists(log) OrElse IO.File.ReadAllLines(log).Length < n OrElse Field(Of Process)(f1, "_m_ZToolsProcess") IsNot Nothing)
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            End While
            Assert.Equal(n, IO.File.ReadAllLines(log).Length)
        Next
        Application.OpenForms.OfType(Of frmZMap).Single().Dispose()
    End Sub

    ''' <summary>
    ''' Picking a project in cboProjects shows its auto-process flag (the "|AUTOPROCESS" in its KeyWord)
    ''' in cboAutoProcess and writes nothing: picking between two flagged projects leaves both flags
    ''' stored and the combo on ON; the user's own pick of OFF writes the flag away.
    ''' </summary>
    <Fact>
    Public Sub ProjectPickShowsTheAutoProcessFlagAndKeepsIt()
        Dim f1 As Form1 = StartSignedIn()
        For Each id As String In {"p1", "p2"}
            Assert.True(g_Blob.AddGoProject(id))
            Assert.True(g_Blob.UpdateGoProject(New GalveRio.GoProjectEntity(g_GoUID, id) With {.KeyWord = "Private Map|AUTOPROCESS"}))
        Next
        CallPrivate(f1, "GetProjects")
        f1.cboProjects.SelectedIndex = 1
        Assert.Equal({"Private Map|AUTOPROCESS", "Private Map|AUTOPROCESS"}, g_Blob.QueryGoProjects(True).OrderBy(Function(p) p.RowKey).Select(Function(p) p.KeyWord))
        Assert.Equal("ON", f1.cboAutoProcess.Text)
        f1.cboAutoProcess.SelectedIndex = 1
        Assert.Equal({"Private Map|AUTOPROCESS", "Private Map"}, g_Blob.QueryGoProjects(True).OrderBy(Function(p) p.RowKey).Select(Function(p) p.KeyWord))
    End Sub

    ''' <summary>Picking a project in cboProjects makes that project current, also when another project's ID is part of its ID.</summary>
    <Fact>
    Public Sub ProjectPickMakesThePickedProjectCurrent()
        Dim f1 As Form1 = StartSignedIn()
        For Each id As String In {"p1", "p12"}
            Assert.True(g_Blob.AddGoProject(id))
        Next
        CallPrivate(f1, "GetProjects")
        f1.cboProjects.SelectedItem = f1.cboProjects.Items.Cast(Of String).Single(Function(i) i.EndsWith("(p12)"))
        Assert.Equal("p12", g_GoProject.GoProjectID)
    End Sub

    ''' <summary>
    ''' A Workflows dashboard query (an .ini node) with a lookup file: the column the lookup lists
    ''' takes its display name, and a column whose name is only part of it (id beside site_id) keeps its own.
    ''' </summary>
    <Fact>
    Public Sub DashboardLookupRenamesOnlyTheListedColumn()
        Dim f1 As Form1 = StartSignedIn()
        Dim folder As String = NewFolder()
        Dim ini As String = Path.Combine(folder, "Sites_Summary.ini")
        File.WriteAllText(ini, "[sql]" & vbCrLf & "q.sql" & vbCrLf & "[lookup]" & vbCrLf & "lookup.txt" & vbCrLf)
        File.WriteAllText(Path.Combine(folder, "q.sql"), "select id, site_id from sites")
        File.WriteAllText(Path.Combine(folder, "lookup.txt"), "Site:site_id")
        ShowTabsOf(f1.TreeView2)
        f1.cboSource.Text = "Workflows"
        Dim node As TreeNode = f1.TreeView2.Nodes.Add(ini, "_Summary")
        node.Tag = NewDb("create table sites (id integer, site_id text)", "insert into sites values (1, 's1')")
        f1.TreeView2.SelectedNode = node
        Dim rows As DataTable = CType(f1.DataGridView1.Tag, DataTable)
        Assert.Equal({"id=1", "Site=s1"}, rows.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName & "=" & rows.Rows(0)(c).ToString))
    End Sub

End Class
