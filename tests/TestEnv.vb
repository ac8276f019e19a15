Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports JaldeLix.GalveRio
Imports System.Data.Odbc
Imports System.Reflection
Imports Xunit

''' <summary>
''' What the tests share: the repository's folders, and an account in the local cloud store (Azurite).
''' The store starts empty; the sign-in (the maker's licence service) always refuses here, so a test puts
''' the account there with its own call and begins behind the sign-in, as CheckAuthorization leaves things.
''' </summary>
Friend Module TestEnv

    ''' <summary>The test host installs the ODBC schema metadata once, as the programs' Startup does (stubs/OdbcMetaData).</summary>
    Sub New()
        OdbcMetaData.Install()
    End Sub

    Friend Function RepoPath(ParamArray parts() As String) As String
        Dim d As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.File.Exists(IO.Path.Combine(d.FullName, "JaldeLix.slnx"))
            d = d.Parent
        Loop
        Return IO.Path.Combine({d.FullName}.Concat(parts).ToArray())
    End Function

    ''' <summary>A new empty folder under the system's temp folder.</summary>
    Friend Function NewFolder() As String
        Dim p As String = IO.Path.Combine(IO.Path.GetTempPath(), "jltest-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(p)
        Return p
    End Function

    ''' <summary>The cloud store's tables, reached with the program's own account setting.</summary>
    Friend Function CloudTables() As CloudTableClient
        Return CloudStorageAccount.Parse(Configuration.ConfigurationManager.AppSettings("GoStorageConnectionString")).CreateCloudTableClient()
    End Function

    ''' <summary>Adds an account record (WebID, GoUID, password) to the store's gocontainers table.</summary>
    Friend Function AddAccount(webID As String, goUID As String, Optional password As String = "pw") As GoContainerEntity
        Dim context As TableServiceContext = CloudTables().GetDataServiceContext()
        Dim user As New GoContainerEntity(webID, goUID) With {.GoPlan = "Gold", .Expires = Now.AddYears(1), .Storage = 1000, .IxtaVikType = "gs",
                                                              .Password = password, .SecurePassword = "s-" & password}
        context.AddObject("gocontainers", user)
        context.SaveChangesWithRetries()
        Return user
    End Function

    ''' <summary>
    ''' A new account in the store, signed in the way CheckAuthorization does once the licence check has
    ''' passed: g_Blob connected with GoUser set, and the account globals; its SQL database is the stand-in's
    ''' data/db/demoL (made by data/schema/make-db.sh).
    ''' </summary>
    Friend Function SignedIn() As GsGoBlobService
        Dim webID As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 10)
        AddAccount(webID, webID & "-uid")
        JaldeLix.g_Blob = New GsGoBlobService
        JaldeLix.g_Blob.ConnecttoAzure()
        JaldeLix.g_Blob.QueryGoUserbyWebID(webID, "")
        JaldeLix.g_Acct = webID
        JaldeLix.g_GoUID = webID & "-uid"
        JaldeLix.g_GoContainer = New JaldeLix.GoContainer With {.WebID = webID, .GoUID = webID & "-uid", .GoPlan = "Gold",
            .ConnectionString = "Driver={SQL Server};Server=127.0.0.1;Database=" & RepoPath("data", "db", "demoL") & ";Uid=gsgo;Pwd=gsgo;"}
        Return JaldeLix.g_Blob
    End Function

    ''' <summary>Runs the action on each form of type T that opens while the timer runs (modal ones too).</summary>
    Friend Function EachShown(Of T As Form)(action As Action(Of T)) As Timer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As T In Application.OpenForms.OfType(Of T)().ToList()
                                       If f.Visible Then action(f)
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>Answers every JaldeLix.frmMessage with its go-on button and keeps its text.</summary>
    Friend Function AnswerMessages(texts As List(Of String)) As Timer
        Return EachShown(Of JaldeLix.frmMessage)(Sub(m)
                                            texts.Add(m.label1.Text)
                                            m.Button2.PerformClick()
                                        End Sub)
    End Function

    ''' <summary>Brings the tab pages holding the control to the front, as the user would.</summary>
    Friend Sub ShowTabsOf(control As Control)
        Dim c As Control = control
        Do Until c Is Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        Loop
        Application.DoEvents()
    End Sub

    ''' <summary>Runs sql on the SQLite layer file (a SQLite layer as the program reads it) and returns the rows.</summary>
    Friend Function Sqlite(file As String, sql As String) As DataTable
        Dim table As New DataTable
        Using adapter As New System.Data.SQLite.SQLiteDataAdapter(sql, "Data Source=" & file & ";Version=3;")
            adapter.Fill(table)
        End Using
        Return table
    End Function

    ''' <summary>A wizard behind the sign-in, as Form1's Workflow Wizard button opens it.</summary>
    Friend Function NewWizard() As JaldeLix.WorkflowWizard
        SignedIn()
        JaldeLix.SetKey()
        JaldeLix.g_RootData = NewFolder()
        JaldeLix.g_GoPlan = "Gold"
        JaldeLix.g_GoProject = New GoProjectEntity(JaldeLix.g_GoUID, "p1") With {.MapSyncType = "gs", .WebID = JaldeLix.g_Acct}
        Return New JaldeLix.WorkflowWizard
    End Function

    ''' <summary>
    ''' Form1 begun behind the sign-in: the sign-in dialog refuses here and is closed, and the account is
    ''' left as CheckAuthorization leaves it when the licence check passes (globals set, tabs and tool
    ''' strips and the Dashboard button enabled); the form is shown, with its export folder when one is given.
    ''' </summary>
    Friend Function StartForm1(Optional exportFolder As String = Nothing) As JaldeLix.Form1
        Dim blob As GsGoBlobService = SignedIn()
        Dim acct As String = JaldeLix.g_Acct, uid As String = JaldeLix.g_GoUID, con As JaldeLix.GoContainer = JaldeLix.g_GoContainer
        Dim closer As Timer = EachShown(Of JaldeLix.frmAuthentication)(Sub(f) f.Close())
        Dim main As New JaldeLix.Form1
        closer.Stop()
        JaldeLix.g_Blob = blob : JaldeLix.g_Acct = acct : JaldeLix.g_GoUID = uid : JaldeLix.g_GoContainer = con
        con.Description = "Test account"
        JaldeLix.g_GoPlan = blob.GoUser.GoPlan : JaldeLix.g_IsBronze = False : JaldeLix.g_Expires = blob.GoUser.Expires
        main.TabControl1.Enabled = True
        For Each strip As ToolStrip In {main.ToolStrip1, main.ToolStrip2, main.ToolStrip4, main.ToolStrip9}
            strip.Enabled = True
        Next
        main.Tools.Enabled = True
        main.tlDashboard.Enabled = True
        If exportFolder IsNot Nothing Then main.txtExportFolder.Text = exportFolder
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    ''' <summary>
    ''' Runs argAct on the first shown form of type T once the caller's ShowDialog runs its loop;
    ''' the form is closed afterwards if argAct left it open.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(argAct As Action(Of T))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                If f Is Nothing Then Return
                                tm.Stop()
                                tm.Dispose()
                                argAct(f)
                                If f.Visible Then f.Close()
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Calls answer for each modal dialog open while the timer runs (ShowDialog blocks the test thread).</summary>
    Friend Function Answering(answer As Action(Of Form)) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                   answer(f)
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>Runs the message loop until the condition holds (at most 30 s).</summary>
    Friend Sub Pump(done As Func(Of Boolean))
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until done() OrElse sw.ElapsedMilliseconds > 30000
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Friend Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>Calls a private member of a form (an event handler or helper) by name.</summary>
    Friend Function CallPrivate(argObj As Object, argName As String, ParamArray argArgs() As Object) As Object
        Dim m As MethodInfo = argObj.GetType().GetMethod(argName, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Try
            Return m.Invoke(argObj, argArgs)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>A private field or property of a form (a WithEvents field is read through its property).</summary>
    Friend Function Field(Of T)(target As Object, name As String) As T
        Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim p As PropertyInfo = target.GetType().GetProperty(name, Flags)
        Return CType(If(p IsNot Nothing, p.GetValue(target), target.GetType().GetField(name, Flags).GetValue(target)), T)
    End Function

    ''' <summary>A new SQLite database file run through argSQL; returns its ODBC connection string.</summary>
    Friend Function NewDb(ParamArray argSQL() As String) As String
        Dim cs As String = "Driver={SQLite3};Database=" & IO.Path.Combine(NewFolder(), "t.db") & ";"
        Using cn As New OdbcConnection(cs)
            cn.Open()
            For Each s As String In argSQL
                Using cmd As New OdbcCommand(s, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        Return cs
    End Function

    ''' <summary>Runs argSQL on the ODBC connection and returns the rows (none for a statement that makes or changes).</summary>
    Friend Function Query(argCS As String, argSQL As String) As DataTable
        Dim dt As New DataTable
        Using da As New OdbcDataAdapter(argSQL, argCS)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>The 32-bit big-endian integer at offset (a shapefile's file code, lengths and record numbers).</summary>
    Friend Function BigEndian(bytes() As Byte, offset As Integer) As Integer
        Return CInt(bytes(offset)) << 24 Or CInt(bytes(offset + 1)) << 16 Or CInt(bytes(offset + 2)) << 8 Or bytes(offset + 3)
    End Function

    ''' <summary>Runs a program to its end and returns what it wrote.</summary>
    Friend Function Run(program As String, arguments As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.RedirectStandardOutput = True, .UseShellExecute = False})
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ''' <summary>A new project of the account, picked in Form1's cboProjects as GetProjects picks it.</summary>
    Friend Sub PickNewProject(main As JaldeLix.Form1)
        Dim projectID As String = "p" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.True(JaldeLix.g_Blob.AddGoProject(projectID))
        CallPrivate(main, "GetProjects")
        Assert.Equal(projectID, JaldeLix.g_GoProject.GoProjectID)
    End Sub

    ''' <summary>
    ''' Form1 (StartForm1) with a new project picked, and its map opened with the map button (its
    ''' Z-Tools launcher says "Z-Tools not found", which is closed).
    ''' </summary>
    Friend Function OpenMap(Optional ByRef main As JaldeLix.Form1 = Nothing) As JaldeLix.frmZMap
        main = StartForm1()
        Dim closer As Timer = Answering(Sub(f) f.Close())
        PickNewProject(main)
        main.butMap.PerformClick()
        Application.DoEvents()
        closer.Stop()
        Return CType(JaldeLix.g_mapForm, JaldeLix.frmZMap)
    End Function

End Module
