Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
Imports JaldeLix.GalveRio

''' <summary>
''' What the tests share: the repository's folders, and an account in the local cloud store (Azurite).
''' The store starts empty; the sign-in (the maker's licence service) always refuses here, so a test puts
''' the account there with its own call and begins behind the sign-in, as CheckAuthorization leaves things.
''' </summary>
Friend Module TestEnv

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

    ''' <summary>Adds an account record (WebID, GoUID, password) to the store's gocontainers table.</summary>
    Friend Function AddAccount(webID As String, goUID As String, Optional password As String = "pw") As GoContainerEntity
        Dim account As CloudStorageAccount = CloudStorageAccount.Parse(Configuration.ConfigurationManager.AppSettings("GoStorageConnectionString"))
        Dim context As TableServiceContext = account.CreateCloudTableClient().GetDataServiceContext()
        Dim user As New GoContainerEntity(webID, goUID) With {.GoPlan = "Gold", .Expires = Now.AddYears(1), .Storage = 1000,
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

    ''' <summary>
    ''' Form1 begun behind the sign-in: the sign-in dialog refuses here and is closed, and the account is
    ''' left as CheckAuthorization leaves it when the licence check passes (globals set, tabs and tool
    ''' strips enabled); the form is shown, with its export folder when one is given.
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
        If exportFolder IsNot Nothing Then main.txtExportFolder.Text = exportFolder
        main.Show()
        Application.DoEvents()
        Return main
    End Function

End Module
