Imports JaldeLix.GalveRio
Imports Xunit

''' <summary>
''' The cloud service (g_Blob, GsGoBlobService on DeedRunner10's clsPublicBlob) against the local
''' Azurite store, and the two DeedRunner10 forms built on it: the update check and the sign-in.
''' </summary>
Public Class CloudTests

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
