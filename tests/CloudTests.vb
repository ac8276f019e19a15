Imports JaldeLix.GalveRio
Imports Xunit

''' <summary>
''' The cloud service (g_Blob, GsGoBlobService on DeedRunner10's clsPublicBlob) against the local
''' Azurite store, and the two DeedRunner10 forms built on it: the update check and the sign-in.
''' </summary>
Public Class CloudTests

    <Fact>
    Public Sub CreateProjectDialog_PutsTheProjectInTheAccount()
        Dim blob As GsGoBlobService = TestEnv.SignedIn()
        Dim prefix As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 3)
        Using dlg As New JaldeLix.frmCreateProject
            dlg.Show()
            dlg.txtPrefix.Text = prefix
            dlg.txtDescription.Text = "Test map " & prefix
            dlg.Button2.PerformClick()
            Assert.NotNull(dlg.NewProject)
        End Using

        Dim project As GoProjectEntity = blob.QueryGoProjects(True).Single()
        Assert.StartsWith(prefix & "-", project.GoProjectID)
        Assert.Equal("Test map " & prefix, project.Description)
        Assert.Equal("Private", project.ProjectType)
        Assert.Equal(blob.GoUser.WebID, project.OwnerWebID)
    End Sub

    <Fact>
    Public Sub UploadedFile_IsListedAndDownloadsTheSame()
        Dim blob As GsGoBlobService = TestEnv.SignedIn()
        Dim local As String = IO.Path.Combine(TestEnv.NewFolder(), "photo 1.jpg")
        Dim bytes() As Byte = Enumerable.Range(0, 70000).Select(Function(i) CByte(i Mod 251)).ToArray()
        IO.File.WriteAllBytes(local, bytes)

        Assert.True(blob.UploadTo("lm/abc", local))
        Dim listed As List(Of GoCloudBlob) = blob.QueryBlobs("lm/abc")
        Assert.Equal("photo 1.jpg", listed.Single().Name)
        Dim target As String = TestEnv.NewFolder()
        Assert.True(blob.DownloadTo("lm/abc", "photo 1.jpg", target))
        Assert.Equal(bytes, IO.File.ReadAllBytes(IO.Path.Combine(target, "photo 1.jpg")))
    End Sub

    <Fact>
    Public Sub FormAndReport_RoundTrip()
        Dim blob As GsGoBlobService = TestEnv.SignedIn()
        Dim webID As String = blob.GoUser.WebID
        Assert.True(blob.AddGoForm(webID, "Hydrant"))
        Dim form As GoFormEntity = blob.QueryGoForm(webID, "Hydrant")
        form.FormName = "Hydrant inspection"
        form.FormDefinition = "<form><field name=""flow""/></form>"
        Assert.True(blob.UpdateGoForm(form))
        Dim formBack As GoFormEntity = blob.QueryGoForms(webID).Single()
        Assert.Equal("Hydrant inspection", formBack.FormName)
        Assert.Equal(form.FormDefinition, formBack.FormDefinition)

        Dim projectID As String = "p" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Assert.True(blob.AddGoReport(projectID, "R1"))
        Dim report As GoReportEntity = blob.QueryGoReport(projectID, "R1")
        report.FormID = "hydrant"
        report.ReportXML = "<report><flow>839</flow></report>"
        Assert.True(blob.UpdateGoReport(report))
        Dim reportBack As GoReportEntity = blob.QueryGoReports(projectID).Single()
        Assert.Equal("r1", reportBack.ReportID)
        Assert.Equal("hydrant", reportBack.FormID)
        Assert.Equal(report.ReportXML, reportBack.ReportXML)
    End Sub

    <Fact>
    Public Sub UnknownAccountOrWrongPassword_GivesNothing()
        Dim blob As GsGoBlobService = TestEnv.SignedIn()
        Dim webID As String = blob.GoUser.WebID
        Assert.Null(blob.QueryGoUserbyWebID("nobody-" & Guid.NewGuid().ToString("N"), ""))
        Assert.Null(blob.GoUser)
        Assert.Null(blob.QueryGoUserbyWebID(webID, "wrong"))
        Assert.Null(blob.QueryGoUser(webID, "wrong"))
        Assert.NotNull(blob.QueryGoUserbyWebID(webID, "pw"))
    End Sub

    ''' <summary>
    ''' The update check signs in as the support account and reads SetupGsGoPublish.msi.txt from its
    ''' first project's "a" folder. The test's own calls put the account, a project and the file there.
    ''' </summary>
    Private Shared Sub PutVersionFile(version As String)
        Try
            TestEnv.AddAccount("support@example.com", "support-uid", "YOUR_PASSWORD")
        Catch ex As Exception
            ' The account is there from an earlier run.
        End Try
        Dim blob As New GsGoBlobService
        blob.ConnecttoAzure()
        Assert.NotNull(blob.QueryGoUser("support@example.com", "YOUR_PASSWORD"))
        If blob.QueryGoProjects(True).Count = 0 Then Assert.True(blob.AddGoProject("setup"))
        Dim file As String = IO.Path.Combine(TestEnv.NewFolder(), "SetupGsGoPublish.msi.txt")
        IO.File.WriteAllText(file, version & "|SetupGsGoPublish.msi")
        Assert.True(blob.UploadTo(blob.QueryGoProjects(True)(0).GoProjectID & "/a", file))
    End Sub

    <Fact>
    Public Sub UpdateCheck_ComparesTheStoredVersionNumerically()
        Dim current As New Version(Application.ProductVersion)
        ' Newer, the same, and older: 0.9.10, which a text compare of what follows "1.0." takes for newer.
        For Each c In {(New Version(current.Major, current.Minor, current.Build + 10).ToString, "Update Found..."),
                       (current.ToString, "Software is current..."),
                       (New Version(current.Major - 1, 9, 10).ToString, "Software is current...")}
            PutVersionFile(c.Item1)
            Using frm As New DeedRunner10.frmCheckforUpdate
                frm.Show()
                Assert.Equal(c.Item2, frm.Label1.Text)
                Assert.Equal(c.Item2 = "Update Found...", frm.Button1.Enabled)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub SignIn_RefusesUnknownAccountAndWrongPassword()
        Dim webID As String = "t" & Guid.NewGuid().ToString("N").Substring(0, 10)
        TestEnv.AddAccount(webID, webID & "-uid", "right")
        Dim cfg As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Manager\_GoTools\GoTools.cfg"
        Using frm As New DeedRunner10.frmSignIN
            frm.Show()
            For Each login In {("nobody-" & webID, "right"), (webID, "wrong")}
                frm.txtWebID.Text = login.Item1
                frm.txtPwd.Text = login.Item2
                frm.butConnect.PerformClick()
                Assert.Equal("Not Connected", frm.Label2.Text)
                Assert.False(frm.CheckBox2.Checked)
                Assert.Equal("", frm.TextBox1.Text)
                Assert.False(IO.File.Exists(cfg))
            Next
        End Using
    End Sub

End Class
