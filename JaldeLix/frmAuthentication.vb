''' <summary>
''' Signs a user in through the cloud API and, on success, leaves the result in g_GoContainer for
''' the rest of the program; Button2 sets it to Nothing instead. Remembered logins are kept as
''' encrypted "webid|password" strings: one .auth file per WebID under _GoTools\Authenticate, keyed
''' by the "abcd" registry setting, and a LastUser registry value keyed by g_Key. The constructor
''' prefills the last user, Load fills the WebID drop-down and m_AList from the .auth files, and
''' TextChanged looks up passwords in m_AList. A successful sign-in also writes an encrypted
''' GoTools.cfg and, for one kind of account, sets a connection string taken from blob storage.
''' </summary>
Public Class frmAuthentication

    ''' <summary>
    ''' Decrypted "webid|password" entries read in Load; TextChanged matches their first field
    ''' against the typed WebID.
    ''' </summary>
    Private m_AList As List(Of String) = New List(Of String)

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO")
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager")
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager\_GoTools")
        CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager\_temp")

        ' The _temp paths used for the connection-string blob are built from g_RootData, so it
        ' must be set here before they are used.
        g_RootData = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager"

        ' Any earlier GoTools.cfg is removed first, so a failed or expired login leaves no config
        ' behind.
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager\_GoTools\GoTools.cfg") = True Then
            DeleteFile2(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager\_GoTools\GoTools.cfg")
        End If

        Dim mAPI As clsCloudAPI = New clsCloudAPI
        Dim authContainer As GoContainer = Nothing
        Me.Cursor = Cursors.WaitCursor
        authContainer = mAPI.AmToolsAuth(txtWebID.Text, txtPwd.Text)
        ' g_pwd is stored even when authentication fails.
        g_pwd = txtPwd.Text

        Me.Cursor = Cursors.Default

        ' Cleared here so the Expired and Failed returns below leave it Nothing.
        g_GoContainer = Nothing
        If authContainer Is Nothing Then

            Me.Label2.Visible = True
        Else
            ' sData is "webid|" and gains the password only when CheckBox1 is checked, for example
            ' "bob|secret" versus "bob|"; the constructor treats an empty second field as no saved
            ' password.
            Dim sData As String = txtWebID.Text & "|"

            Try
                ' Checked writes this WebID's .auth file; unchecked deletes it so the WebID drops
                ' out of the list on the next Load. Errors here are swallowed and do not stop the
                ' login.
                If CheckBox1.Checked Then
                    sData = sData & txtPwd.Text
                    Dim param1 As String
                    param1 = GetSetting("DalneRex GO", "AM Tools", "abcd", "")
                    Dim ret As String = Encrypt(sData, param1)
                    Dim uret As String = Encrypt(txtWebID.Text, param1)
                    System.IO.File.WriteAllText(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager\_GoTools\Authenticate\" & txtWebID.Text & ".auth", ret)
                Else
                    Dim param1 As String
                    param1 = GetSetting("DalneRex GO", "AM Tools", "abcd", "")
                    Dim ret As String = Encrypt(sData, param1)
                    Dim uret As String = Encrypt(txtWebID.Text, param1)
                    DeleteFile2(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager\_GoTools\Authenticate\" & txtWebID.Text & ".auth")
                End If
            Catch ex As Exception

            End Try

            ' LastUser is saved on each successful authentication, holding the password only when
            ' it was remembered.
            Dim ret1 As String = Encrypt(sData, g_Key)

            SaveSetting("DalneRex GO", "AM Tools", "LastUser", ret1)
            Try
                ' Expires is compared with the local clock; an expired account gets no GoTools.cfg
                ' and the form stays open.
                If authContainer.Expires >= Date.Now Then
                    Dim sCfg As String = ""
                    ' Six pipe-separated fields: machine name, plan, WebID, expiry, sign-in time
                    ' and GoUID.
                    sCfg = My.Computer.Name & "|" & authContainer.GoPlan & "|" & authContainer.WebID & "|" & authContainer.Expires.ToString & "|" & Date.Now.ToString & "|" & authContainer.GoUID
                    Dim encr_Code As String = Encrypt(sCfg, g_Key)
                    System.IO.File.WriteAllText(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager\_GoTools\GoTools.cfg", encr_Code)
                Else

                    Me.Label2.Text = "Expired"
                    Me.Label2.Visible = True
                    Return
                End If
            Catch ex As Exception
                Me.Label2.Text = "Failed"
                Me.Label2.Visible = True
                Return
            End Try
            g_GoContainer = authContainer
            ' Only accounts with this WebID prefix and description get a connection string from
            ' blob storage; all others close with the container as the API returned it.
            If g_GoContainer.WebID.StartsWith("nwu") And g_GoContainer.Description.ToLower.Contains("northwind utilities") Then
                Dim mBlobService As GalveRio.GsGoBlobService = New GalveRio.GsGoBlobService
                Dim ContainerName, MFileName_Pwd As String
                ContainerName = "gcreport"
                ' The blob name ties the connection string to this machine and user, for example
                ' PC1-42.txt for machine PC1 and GoUID 42.
                MFileName_Pwd = My.Computer.Name & "-" & g_GoContainer.GoUID & ".txt"

                ' If the connection fails, the form still closes, with no connection string set.
                If mBlobService.ConnecttoAzure = True Then

                    mBlobService.QueryGoUserbyWebID(g_GoContainer.WebID, "")
                    ' An empty TextBox1 downloads the stored string; a filled one uploads its text
                    ' as the new blob for this machine and user.
                    If TextBox1.Text = "" Then
                        If mBlobService.BlobExists(ContainerName, MFileName_Pwd) Then
                            ' The download goes to _temp, is decrypted with g_EncKey, has <WEBID>
                            ' replaced with the user's WebID, and the temp copy is then deleted.
                            mBlobService.DownloadTo(ContainerName, MFileName_Pwd, g_RootData & "\_temp")
                            Dim stxt As String
                            stxt = System.IO.File.ReadAllText(g_RootData & "\_temp\" & My.Computer.Name & "-" & g_GoContainer.GoUID & ".txt")

                            stxt = Decrypt(stxt, g_EncKey)
                            stxt = stxt.Replace("<WEBID>", g_GoContainer.WebID)
                            DeleteFile2(g_RootData & "\_temp\" & My.Computer.Name & "-" & g_GoContainer.GoUID & ".txt")
                            g_GoContainer.ConnectionString = stxt
                        Else
                            Me.Label2.Text = "Failed Connectionstring"
                            Me.Label2.Visible = True
                            Return
                        End If

                    Else
                        ' The text is uploaded as typed, so it is expected to be already encrypted
                        ' with g_EncKey; it is then decrypted locally just like a downloaded blob.
                        System.IO.File.WriteAllText(g_RootData & "\_temp\" & My.Computer.Name & "-" & g_GoContainer.GoUID & ".txt", TextBox1.Text)
                        mBlobService.UploadTo(ContainerName, g_RootData & "\_temp\" & My.Computer.Name & "-" & g_GoContainer.GoUID & ".txt", "", "")
                        DeleteFile2(g_RootData & "\_temp\" & My.Computer.Name & "-" & g_GoContainer.GoUID & ".txt")

                        Dim cnString As String
                        cnString = TextBox1.Text
                        cnString = Decrypt(cnString, g_EncKey)
                        cnString = cnString.Replace("<WEBID>", g_GoContainer.WebID)
                        g_GoContainer.ConnectionString = cnString
                    End If
                End If
            End If
            Me.Close()
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        g_GoContainer = Nothing
        Me.Close()
    End Sub

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim param1 As String

        ' A decrypted value with fewer than two pipe fields, such as an empty setting, is ignored;
        ' a non-empty second field fills the password and ticks CheckBox1.
        param1 = GetSetting("DalneRex GO", "AM Tools", "LastUser", Default:="")
        param1 = Decrypt(param1, g_Key)
        Dim ct() As String
        ct = param1.Split("|"c)
        If ct.Length > 1 Then
            txtWebID.Text = ct(0)
            If ct(1) <> "" Then
                txtPwd.Text = ct(1)
                CheckBox1.Checked = True
            End If
        End If

    End Sub

    Private Sub txtWebID_DropDown(sender As Object, e As EventArgs) Handles txtWebID.DropDown

    End Sub

    Private Sub txtWebID_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtWebID.SelectedIndexChanged

    End Sub

    Private Sub frmAuthentication_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_AList.Clear()

        Dim param1 As String
        param1 = GetSetting("DalneRex GO", "AM Tools", "abcd", "")

        Me.txtWebID.Items.Clear()

        Try
            Dim DataSourcePath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager\_GoTools\Authenticate"
            CreateFolder(DataSourcePath)
            ' Each .auth file is decrypted with the "abcd" setting, and a file that fails to read
            ' or decrypt is skipped; its first field goes into the drop-down.
            Dim filePaths As String() = IO.Directory.GetFiles(DataSourcePath, "*.auth")
            Dim filePath As String
            Dim ct() As String
            For Each filePath In filePaths
                Try
                    Dim s1 As String = System.IO.File.ReadAllText(filePath)
                    s1 = Decrypt(s1, param1)

                    ct = s1.Split("|"c)
                    m_AList.Add(s1)
                    txtWebID.Items.Add(ct(0))
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtWebID_TextChanged(sender As Object, e As EventArgs) Handles txtWebID.TextChanged
        Dim s As String
        Dim ct() As String
        ' If several entries share the WebID, the last one wins; with no match the password box
        ' keeps its text.
        For Each s In m_AList
            ct = s.Split("|"c)
            If ct(0) = txtWebID.Text Then
                txtPwd.Text = ct(1)
            End If
        Next
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Removing the files forgets remembered logins from the next Load on; m_AList and the
        ' drop-down keep their entries until then.
        ClearFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Manager\_GoTools\Authenticate")
    End Sub
End Class
