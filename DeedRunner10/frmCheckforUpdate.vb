Option Compare Text

Public Class frmCheckforUpdate
    ''' <summary>
    ''' Shared cloud client used by CheckforUpdate, DownloadPackage and Button1_Click, and released
    ''' when the form closes.
    ''' </summary>
    Dim blob As New clsPublicBlob

    Private m_flgUpdate As Boolean = False

    ''' <summary>
    ''' Set by CheckforUpdate to the first project's ID followed by "/a". DownloadPackage reads it,
    ''' so it must run after CheckforUpdate. It stays empty if the connection fails before that
    ''' step.
    ''' </summary>
    Private m_CloudFolder As String = ""

    'Working Progress
    Private m_FrmWorking As frmWorking = Nothing
    ''' <summary>
    ''' The "temp" subfolder of this path holds both the downloaded version file and the installer.
    ''' </summary>
    Private g_RootData As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\DalneRex Go\Deployments"

    ''' <summary>
    ''' Set to True only after the installer process has been started, just before the form closes
    ''' itself.
    ''' </summary>
    Friend m_Close As Boolean = False

    ''' <summary>
    ''' Lists the blobs in m_CloudFolder and downloads the installer into argTarget, or into the
    ''' temp folder when argTarget is empty. It returns DownloadTo's result, or False when no blob
    ''' matches or anything throws.
    ''' </summary>
    Private Function DownloadPackage(Optional ByVal argTarget As String = "") As Boolean
        Try

            'Download the Package

            Dim bblobs As List(Of GoCloudBlob)
            bblobs = blob.QueryBlobs(m_CloudFolder)
            If argTarget = "" Then
                argTarget = blob.CheckforSlash(g_RootData) & "temp"
            End If
            For Each aItem As GoCloudBlob In bblobs
                ' Option Compare Text makes this name match case-insensitive.
                If aItem.Name = "SetupGsGoPublish.msi" Then
                    Return blob.DownloadTo(m_CloudFolder, aItem.Name, argTarget)
                End If
            Next

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    'Check for Update
    Friend Function CheckforUpdate() As Boolean
        Try
            Try
                ' Errors are swallowed here. CreateDirectory does nothing if the folder already
                ' exists.
                System.IO.Directory.CreateDirectory(g_RootData)
            Catch ex As Exception
            End Try
            Try
                System.IO.Directory.CreateDirectory(blob.CheckforSlash(g_RootData) & "temp")
            Catch ex As Exception
            End Try

            If blob.ConnecttoAzure() Then
                blob.QueryGoUser("support@example.com", "YOUR_PASSWORD")
                ' Only the first project is used. An empty list throws, and the outer Catch turns
                ' that into False.
                Dim projID = blob.QueryGoProjects(True)(0).GoProjectID
                Dim ProjFolder = projID & "/a"
                m_CloudFolder = ProjFolder
                Dim bbArray As List(Of GoCloudBlob) = blob.QueryBlobs(ProjFolder)
                For Each aitem As GoCloudBlob In bbArray
                    If aitem.Name = "SetupGsGoPublish.msi.txt" Then
                        blob.DownloadTo(ProjFolder, aitem.Name, blob.CheckforSlash(g_RootData) & "temp")
                        ' Only the first "|"-separated field is used, as a version string.
                        Dim elv As String = System.IO.File.ReadAllText(blob.CheckforSlash(g_RootData) & "temp" & "\" & aitem.Name)
                        Dim elvArray() As String = elv.Split("|"c)

                        ' Version compares each part as a number, so "1.2.10" is newer than
                        ' "1.2.9", which a plain string comparison would get wrong. A malformed
                        ' string throws, and the method then reports no update.
                        If New Version(elvArray(0).Trim) > New Version(Application.ProductVersion) Then

                            Return True

                        End If
                    End If
                Next
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    'Working Progress Dialog
    Friend Sub ShowWorkingGo(ByVal argTrue As Boolean, ByVal argMessage As String)

        If argTrue Then
            If m_FrmWorking Is Nothing Then
                m_FrmWorking = New frmWorking()
            End If
            ' The owner form stays disabled until ShowWorkingGo(False) runs.
            Me.Enabled = False
            m_FrmWorking.Label1.Text = argMessage

            m_FrmWorking.TopLevel = True
            m_FrmWorking.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            m_FrmWorking.StartPosition = FormStartPosition.Manual
            ' Centres the dialog on this form. With Left 100, Width 800 and a dialog 300 wide, the
            ' result is 100 + 400 - 150 = 350.
            m_FrmWorking.Left = Me.Left + (Me.Width / 2) - (m_FrmWorking.Width / 2)
            m_FrmWorking.Top = Me.Top + (Me.Height / 2) - (m_FrmWorking.Height / 2)
            m_FrmWorking.Show(Me)
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Enabled = True
            If m_FrmWorking IsNot Nothing Then
                m_FrmWorking.Close()
                m_FrmWorking.Dispose()
                m_FrmWorking = Nothing
            End If

            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub frmCheckforUpdate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Dropping the reference lets the client be collected. Load's Nothing check guards code
        ' that could run after this.
        blob = Nothing
        GC.Collect()
    End Sub

    Private Sub frmCheckforUpdate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If CheckforUpdate() Then
            m_flgUpdate = True
            Label1.Text = "Update Found..."
            'update found
            Button1.Enabled = True
        Else
            Label1.Text = "Software is current..."
        End If

        ' Button3 is enabled only when a connection exists and a project folder was found.
        If blob IsNot Nothing Then
            If blob.IsConnected Then
                If Not m_CloudFolder = "" Then
                    Button3.Enabled = True
                End If

            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ShowWorkingGo(True, "Installing update...")
        ' On success the dialog is closed twice. The second call finds m_FrmWorking already
        ' Nothing, so it only resets Enabled and the cursor.
        If DownloadPackage("") Then
            'Start the Install
            Dim S As New Process()
            ' Shell execute is needed to open a .msi file through its associated handler, since
            ' the file is not itself an executable.
            S.StartInfo.UseShellExecute = True
            S.StartInfo.FileName = blob.CheckforSlash(g_RootData) & "temp" & "\" & "SetupGsGoPublish.msi"
            S.Start()
            ShowWorkingGo(False, "")
            m_Close = True
            Me.Close()
        End If
        ShowWorkingGo(False, "")

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
        Catch ex As Exception

        End Try
    End Sub
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
