' Backs up SQL Server databases to .bacpac files and restores them into a local server through the
' DacFx DacServices API. Export writes each package into a fresh, uniquely named folder under the
' user's Documents backup folder. On construction the form lists every .bacpac found there so one
' can be picked for import. Import and export attach the same progress and message handlers, which
' feed the shared m_Log buffer, and the click handlers copy that buffer into txtToolLog once the
' operation returns.
Imports System.Data.SqlClient
Imports System.IO
Public Class frmBacPac
    ''' <summary>
    ''' Collects every log line for the form's lifetime and is never cleared, so each click also
    ''' shows messages from earlier runs.
    ''' </summary>
    Private m_Log As String = ""
    Private m_CS As String = ""

    'Import BACPAC to local DB.
    Private Function ImportBacpac(argCS As String, argFile As String, argDB As String) As Boolean
        Dim connectionString As String = argCS

        Dim Database As String
        ' DacServices expects a SqlClient-style connection string, so the ODBC driver clause is
        ' stripped; only this one driver spelling is removed here.
        connectionString = connectionString.Replace("Driver={SQL Server};", "")
        Database = argDB
        AddtoToolLog("Database: " & Database)
        AddtoToolLog("Bacpac: " & argFile)
        Try

            Dim services = New Microsoft.SqlServer.Dac.DacServices(connectionString)
            ' Load runs inside the outer Try, so a missing or unreadable package file is logged
            ' and the method returns False.
            Dim package = Microsoft.SqlServer.Dac.BacPackage.Load(argFile)
            AddHandler services.ProgressChanged, AddressOf ProgressHandler
            AddHandler services.Message, AddressOf MessageHandler

            ' Both Try blocks only log. No exception leaves this method; it returns True only when
            ' the import ran through.
            Try
                services.ImportBacpac(package, argDB)
                Return True
            Catch ex As Exception
                AddtoToolLog("Error: " & ex.Message)
            End Try
        Catch ex As Exception
            AddtoToolLog("Error: " & ex.Message)
        End Try
        Return False
    End Function

    'Export BACPAC from Server DB.
    Private Sub ExportBacpac(argCS As String, argDB As String)
        Dim BackupFolder As String = ""
        Dim FolderDate As String = ""

        modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\SQLBackup")

        ' The parts are not zero-padded, so day 7 gives "7". Millisecond (0–999) is only the
        ' millisecond of the current second, so two exports on the same day can produce the same
        ' name, which the check below handles.
        FolderDate = DateTime.Now.Year.ToString & "-" & DateTime.Now.Month.ToString & "-" & DateTime.Now.Day.ToString & "-" & DateTime.Now.Millisecond.ToString

        ' On a clash a counter is appended until the name is free.
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\SQLBackup\exp-" & FolderDate) Then

            ' If exp-X and exp-X-1 both exist, the loop stops at n = 2 and the folder becomes
            ' exp-X-2.
            Dim n As Integer = 1
            Do While Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\SQLBackup\exp-" & FolderDate & "-" & n.ToString)
                n += 1
            Loop
            FolderDate = FolderDate & "-" & n.ToString

            modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\SQLBackup\exp-" & FolderDate)

        Else
            modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\SQLBackup\exp-" & FolderDate)

        End If
        ' Built after FolderDate may have gained its counter, so it names the folder just created.
        BackupFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\SQLBackup\exp-" & FolderDate

        Dim OurDatabase As String

        Dim connectionString As String = argCS
        connectionString = connectionString.Replace("Driver={SQL Server Native Client 10.0};", "")
        connectionString = connectionString.Replace("Driver={SQL Server};", "")

        OurDatabase = argDB
        ' argDB is reused to hold the file name, so database Sales with FolderDate F becomes
        ' Sales-F.bacpac inside exp-F.
        argDB = argDB & "-" & FolderDate & ".bacpac"
        Dim Bacpacfilename As String = BackupFolder & "\" + argDB
        AddtoToolLog("Database: " & OurDatabase)
        AddtoToolLog("Output: " & Bacpacfilename)

        Try
            Dim services = New Microsoft.SqlServer.Dac.DacServices(connectionString)
            AddHandler services.ProgressChanged, AddressOf ProgressHandler
            AddHandler services.Message, AddressOf MessageHandler
            ' Failures are only logged and the caller gets no result; the folder created above
            ' remains even when the export fails.
            Try
                services.ExportBacpac(Bacpacfilename, OurDatabase)
            Catch ex As Exception
                AddtoToolLog("Error: " & ex.Message)
            End Try
        Catch ex As Exception
            AddtoToolLog("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Both handlers run as DacServices raises events during ImportBacpac or ExportBacpac, and each
    ''' message goes to the console and to m_Log.
    ''' </summary>
    Public Sub ProgressHandler(sender As Object, e As Microsoft.SqlServer.Dac.DacProgressEventArgs)
        Console.WriteLine(e.Message)
        AddtoToolLog(e.Message)
    End Sub

    Public Sub MessageHandler(sender As Object, e As Microsoft.SqlServer.Dac.DacMessageEventArgs)
        Console.WriteLine(e.Message.Message)
        AddtoToolLog(e.Message.Message)
    End Sub

    Private Sub AddtoToolLog(ByVal argMessage As String)
        m_Log = m_Log & argMessage & vbCrLf
    End Sub

    ''' <summary>
    ''' With RadioButton1 on, the account database named by the web ID plus "L" is exported.
    ''' Otherwise the database picked in cboGISDB is exported from the server named by the main
    ''' form's computer name and instance text. If cboGISDB is empty, nothing runs and nothing is
    ''' logged.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Me.Cursor = Cursors.WaitCursor
        Dim ServerInstance As String = ""

        If RadioButton1.Checked = True Then
            ExportBacpac(GsGO_CS(False, "60"), g_Blob.GoUser.WebID() + "L")
        Else
            If cboGISDB.Text <> "" Then
                ServerInstance = g_Form.txtComputerName.Text & g_Form.txtSQLInstance.Text
                If ServerInstance <> "" Then
                    ServerInstance = "server=" & ServerInstance & ";uid=sa;pwd=YOUR_PASSWORD;"
                    ExportBacpac(ServerInstance, cboGISDB.Text)
                Else
                    AddtoToolLog("Could not resolve server name")
                End If
            End If
        End If

        txtToolLog.Text = m_Log
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The list is cleared on every change but refilled only when RadioButton1 is off, and the
    ''' first entry is selected so Button1 has a name to use.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        'Feed database or attach database. 
        cboGISDB.Items.Clear()
        If RadioButton1.Checked = True Then
            Exit Sub
        End If

        Dim DBs As New List(Of String)
        Dim prjName As String


        DBs = modJaldeLix.GetDatabasesList(modJaldeLix.g_Acct)

        For Each prjName In DBs
            cboGISDB.Items.Add(prjName)
        Next

        If cboGISDB.Items.Count > 0 Then
            cboGISDB.SelectedIndex = 0
        End If

    End Sub

    Private Function GetServerfromDSN() As String
        Try
            Dim Reg As Microsoft.Win32.RegistryKey
            Dim Key As Microsoft.Win32.RegistryKey

            Reg = Microsoft.Win32.Registry.LocalMachine
            ' If the DSN key is absent, OpenSubKey returns Nothing, GetValue then throws, and the
            ' catch returns an empty string.
            Key = Reg.OpenSubKey("Software\\ODBC\ODBC.INI\gsgosolutions_32", False)

            GetServerfromDSN = CStr(Key.GetValue("server"))
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        If (Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\SQLBackup")) Then
            ' This folder and its exp-* subfolders are searched.
            Dim BacPacFiles() As String = System.IO.Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\SQLBackup", "*.bacpac", SearchOption.AllDirectories)
            For Each s As String In BacPacFiles
                ' Full paths are stored, so ComboBox1.Text can be passed straight to ImportBacpac.
                ComboBox1.Items.Add(s)
            Next
        End If

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' ImportBacpac logs its errors and returns False, so the settings update runs only when the
        ' import succeeded.
        If LocalDatabaseExists(txtDBName.Text) = False Then
            Me.Cursor = Cursors.WaitCursor
            If ImportBacpac(g_CS, ComboBox1.Text, txtDBName.Text) Then
                Dim flows As New clsWorkFlows
                ' Settings are recorded under the new database name with ".webid" appended.
                flows.UpdateAMSettingsTable(g_CS, txtDBName.Text & ".webid", g_Acct)
            End If
            txtToolLog.Text = m_Log
        Else
            txtToolLog.Text = "Database already exists."
        End If

        Me.Cursor = Cursors.Default
    End Sub

End Class
