Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Every form of the three parts is built and shown with its resources, and the
''' My.Resources members (and the embedded zone file) the code reads hold content.
''' </summary>
Public Class FormsTests

    <Fact>
    Public Sub EveryFormOpensWithItsResources()
        SetUpAsForm1()
        ' A key the designer asks for that is missing gives Nothing and no error: look each one up.
        Dim failures As List(Of String) = MissingDesignerResources()
        Dim errors As New List(Of Exception)
        Dim onThreadException As Threading.ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        AddHandler Application.ThreadException, onThreadException
        Using closer As Timer = Answering(Sub(f) f.Close())
            ' Form1 last: its sign-in check starts the account globals again.
            Dim types = {GetType(JaldeLix.Form1).Assembly, GetType(ZalraDor.frmDashboard).Assembly, GetType(DeedRunner10.frmWorking).Assembly} _
                .SelectMany(Function(a) a.GetTypes()).Where(Function(t) GetType(Form).IsAssignableFrom(t) AndAlso Not t.IsAbstract) _
                .OrderBy(Function(t) t Is GetType(JaldeLix.Form1)).ThenBy(Function(t) t.FullName)
            For Each t In types
                errors.Clear()
                Try
                    Using f As Form = CType(Activator.CreateInstance(t, True), Form)
                        If TypeOf f Is JaldeLix.frmPostMessage Then
                            ' Its hosts (the pending reports) hand it the post before showing it.
                            CType(f, JaldeLix.frmPostMessage).NewPost = New JaldeLix.GalveRio.GoPostEntity("P1", "m1") With {.SenderName = "Tester", .SenderID = "t1"}
                        End If
                        f.Show()
                        Application.DoEvents()
                        f.Close()
                    End Using
                Catch ex As TargetInvocationException
                    errors.Add(ex.InnerException)
                Catch ex As Exception
                    errors.Add(ex)
                End Try
                If errors.Count > 0 Then
                    failures.Add(t.FullName & ": " & errors(0).GetType().Name & " " & errors(0).Message & " " & errors(0).StackTrace)
                End If
            Next
        End Using
        RemoveHandler Application.ThreadException, onThreadException
        Assert.True(failures.Count = 0, String.Join(vbLf, failures))
    End Sub

    <Fact>
    Public Sub MyResourcesHoldContent()
        For Each resourceClass In {GetType(JaldeLix.Form1).Assembly.GetType("JaldeLix.My.Resources.Resources"),
                               GetType(ZalraDor.frmDashboard).Assembly.GetType("ZalraDor.My.Resources.Resources")}
            For Each p In resourceClass.GetProperties(BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public)
                If p.Name = "ResourceManager" OrElse p.Name = "Culture" Then Continue For
                Dim value As Object = p.GetValue(Nothing)
                If TypeOf value Is String Then
                    Assert.False(CStr(value) = "", p.Name)
                Else
                    Assert.True(CType(value, Image).Width > 0, p.Name)
                End If
            Next
        Next
        ' The summary views are built by replacing these placeholders; each part ends in UNION, which the builder cuts.
        Assert.All({JaldeLix.My.Resources.SQLLayerSummary, JaldeLix.My.Resources.SQLWFSummary, JaldeLix.My.Resources.SQLWFSumLastDays},
                   Sub(sql) Assert.True(sql.Contains("<LAYER>") AndAlso sql.Contains("<LAYERNAME>") AndAlso sql.Contains("<MUID_G>") AndAlso sql.EndsWith("UNION"), sql))
        Assert.Contains("<QUANTITY>", JaldeLix.My.Resources.SQLLayerSummary)
        Assert.Contains("<TYPE>", JaldeLix.My.Resources.SQLWFSummary)
        Assert.Contains("<DAYS>", JaldeLix.My.Resources.SQLWFSumLastDays)
        ' The address tables: a header line, then lines of at least four tab-separated columns, split on CR.
        For Each table In {JaldeLix.My.Resources.suffix, JaldeLix.My.Resources.suffix_dir, JaldeLix.My.Resources.prefix}
            Assert.All(table.Split(ControlChars.Cr).Skip(1), Sub(line) Assert.True(line.Split(ControlChars.Tab).Length >= 4, line))
        Next
        Assert.All(JaldeLix.My.Resources.states.Split(ControlChars.Cr), Sub(line) Assert.Equal(2, line.Split(ControlChars.Tab).Length))
        ' The Kentucky single zone file that clsEPSG9802 extracts from ZalraDor's own resources.
        Using zone As New IO.StreamReader(GetType(ZalraDor.frmDashboard).Assembly.GetManifestResourceStream("ZalraDor.KY1Z.txt"))
            Assert.Contains("PARAMETER[""False_Easting"",4921250.0]", zone.ReadToEnd())
        End Using
    End Sub

    ''' <summary>
    ''' Each key a form's designer reads from its ComponentResourceManager that the built part does not
    ''' hold with the type the designer casts it to.
    ''' </summary>
    Private Shared Function MissingDesignerResources() As List(Of String)
        Dim missing As New List(Of String)
        For Each part In {Tuple.Create("JaldeLix", GetType(JaldeLix.Form1).Assembly), Tuple.Create("ZalraDor", GetType(ZalraDor.frmDashboard).Assembly),
                          Tuple.Create("DeedRunner10", GetType(DeedRunner10.frmWorking).Assembly)}
            For Each file In IO.Directory.GetFiles(RepoPath(part.Item1), "*.vb")
                Dim code As String = IO.File.ReadAllText(file)
                Dim manager As Match = Regex.Match(code, "ComponentResourceManager\(GetType\((\w+)\)\)")
                If Not manager.Success Then Continue For
                ' VB names are not case-sensitive: GetType(frmSelectWorkFlow) is the class frmSelectWorkflow.
                Dim formType As Type = part.Item2.GetTypes().First(Function(t) String.Equals(t.Name, manager.Groups(1).Value, StringComparison.OrdinalIgnoreCase))
                Dim resources As New ComponentModel.ComponentResourceManager(formType)
                For Each m As Match In Regex.Matches(code, "CType\(resources\.GetObject\(""([^""]+)""\), *([\w.]+)\)")
                    Dim castType As Type = {GetType(Form).Assembly, GetType(Image).Assembly}.Select(Function(a) a.GetType(m.Groups(2).Value)).First(Function(x) x IsNot Nothing)
                    If Not castType.IsInstanceOfType(resources.GetObject(m.Groups(1).Value)) Then missing.Add(formType.Name & ": " & m.Groups(1).Value)
                Next
            Next
        Next
        Return missing
    End Function

    ''' <summary>
    ''' The globals and folders Form1 sets before it opens its forms: the signed-in account, a
    ''' project, the data and project folders.
    ''' </summary>
    Private Shared Sub SetUpAsForm1()
        SignedIn()
        JaldeLix.g_GoContainer.Description = "Test account"
        Dim documents As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        JaldeLix.g_RootData = IO.Path.Combine(documents, "DalneRex Go", "Manager")
        IO.Directory.CreateDirectory(IO.Path.Combine(JaldeLix.g_RootData, "_temp"))
        JaldeLix.g_GoProject = New JaldeLix.GalveRio.GoProjectEntity(JaldeLix.g_GoUID, "P1") With {.Description = "Test project"}
        JaldeLix.g_RootWebIDPath = IO.Path.Combine(JaldeLix.g_RootData, "GsGo", JaldeLix.g_GoUID, "P1")
        IO.Directory.CreateDirectory(JaldeLix.g_RootWebIDPath)
        ' Form1 makes "DalneRex Go\FieldProjects"; the field project forms read "DalneRex GO\FieldProjects",
        ' the same folder on Windows only.
        IO.Directory.CreateDirectory(IO.Path.Combine(documents, "DalneRex GO", "FieldProjects"))
    End Sub

End Class
