' Launches external tools whose locations come from clsPFORegistry settings, and shows what the
' last export produced. Each launcher button reloads the settings, builds the path to an
' executable, starts it and blocks until it exits. After the export tool closes, GetExportInfo
' finds the configuration directory in a current-user registry key and reads expfiles.txt from it.
' The first line of that file fills the export folder box, and each later line is listed if its
' file still exists. The refresh button reruns the same read.
Imports Microsoft.Win32

Public Class frmPFO

    ''' <summary>
    ''' The settings dialog is shown modally and then disposed, because ShowDialog does not dispose
    ''' the form when it closes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim pfoSettingsFrm As New frmPFOSettings
        pfoSettingsFrm.ShowDialog()
        pfoSettingsFrm.Dispose()
        pfoSettingsFrm = Nothing
    End Sub

    Private Sub butDataTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDataTransfer.Click

        Dim PFOReg As New clsPFORegistry
        Call PFOReg.GetPFORegistrySettings()

        Dim ExecutablePath As String = PFOReg.DataTransferLocation
        ' An empty location means no data transfer tool is configured, so nothing is started.
        If ExecutablePath = "" Then Exit Sub

        Dim objStartInfo As New ProcessStartInfo()
        Dim objProcess As New Process

        objStartInfo.FileName = ExecutablePath

        objProcess.StartInfo = objStartInfo
        objProcess.Start()
        ' WaitForExit blocks the UI thread, so this form does not respond until the launched tool
        ' closes.
        objProcess.WaitForExit()
        objProcess.Dispose()
        objProcess = Nothing
        PFOReg = Nothing

    End Sub

    Private Sub butDataDictEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDataDictEditor.Click

        Dim PFOReg As New clsPFORegistry
        Call PFOReg.GetPFORegistrySettings()

        If PFOReg.PFOInstallPath = "" Then Exit Sub

        ' TrimEnd gives exactly one separator: "C:\PFO\" and "C:\PFO" both become
        ' "C:\PFO\ddeditor.exe".
        Dim ExecutablePath As String = PFOReg.PFOInstallPath.TrimEnd("\") & "\" & "ddeditor.exe"

        Dim objStartInfo As New ProcessStartInfo()
        Dim objProcess As New Process

        objStartInfo.FileName = ExecutablePath

        objProcess.StartInfo = objStartInfo
        objProcess.Start()
        objProcess.WaitForExit()
        objProcess.Dispose()
        objProcess = Nothing
        PFOReg = Nothing

    End Sub

    Private Sub butDiffCorr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDiffCorr.Click

        Dim PFOReg As New clsPFORegistry
        Call PFOReg.GetPFORegistrySettings()

        If PFOReg.PFOInstallPath = "" Then Exit Sub

        ' Uses the same install-folder rule as the data dictionary editor, so an empty install
        ' path also skips the launch.
        Dim ExecutablePath As String = PFOReg.PFOInstallPath.TrimEnd("\") & "\" & "pfocorrectapp.exe"

        Dim objStartInfo As New ProcessStartInfo()
        Dim objProcess As New Process

        objStartInfo.FileName = ExecutablePath

        objProcess.StartInfo = objStartInfo
        objProcess.Start()
        objProcess.WaitForExit()
        objProcess.Dispose()
        objProcess = Nothing
        PFOReg = Nothing

    End Sub

    Private Sub butExportFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExportFiles.Click

        Dim ExportFound As Boolean
        Dim ExportFile As IO.FileInfo
        Dim ExportFilePath As String = ""
        Dim RetFolder As String
        Dim LastExportDate As DateTime

        Dim PFOReg As New clsPFORegistry
        Call PFOReg.GetPFORegistrySettings()

        If PFOReg.PFOInstallPath = "" Then Exit Sub

        Dim RegistryHive As RegistryKey = Registry.CurrentUser
        Dim T As RegistryKey = RegistryHive.OpenSubKey("Software\\Trimble\Pathfinder\Common\Office Files", False)

        If T Is Nothing = False Then
            RetFolder = T.GetValue("Configuration directory", "")
            T.Close()
            If RetFolder <> "" Then
                ExportFilePath = RetFolder & "\expfiles.txt"
                ExportFile = New IO.FileInfo(ExportFilePath)
                If ExportFile.Exists = True Then
                    LastExportDate = ExportFile.LastWriteTime
                Else
                    ExportFound = False
                End If
            End If
        End If

        ' The export tool is expected directly in the install folder.
        Dim ExecutablePath As String = PFOReg.PFOInstallPath.TrimEnd("\") & "\" & "export.exe"

        Dim objStartInfo As New ProcessStartInfo()
        Dim objProcess As New Process

        objStartInfo.FileName = ExecutablePath

        objProcess.StartInfo = objStartInfo
        objProcess.Start()
        ' Because this waits, the GetExportInfo call at the end of this handler reads expfiles.txt
        ' only after the export tool has closed.
        objProcess.WaitForExit()
        objProcess.Dispose()
        objProcess = Nothing
        PFOReg = Nothing

        'Find out last export directory 
        GetExportInfo()


    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

        Try

        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Rebuilds the export display from scratch. Any exception is caught and shown in frmMessage
    ''' rather than passed to the caller.
    ''' </summary>
    Friend Sub GetExportInfo()

        Dim ExportFound As Boolean
        Dim ExportFile As IO.FileInfo
        Dim ExportFilePath As String = ""
        Dim RetFolder As String
        Dim LastExportDate As DateTime

        Try

            ' The folder box and list are cleared first, so a missing registry key or an empty
            ' directory value leaves them empty. txtLastExport is not cleared in those cases and
            ' keeps its earlier text.
            txtExportFolder.Text = ""
            ListView1.Items.Clear()

            Dim PFOReg As New clsPFORegistry
            Call PFOReg.GetPFORegistrySettings()

            Dim RegistryHive As RegistryKey = Registry.CurrentUser
            Dim T As RegistryKey = RegistryHive.OpenSubKey("Software\\Trimble\Pathfinder\Common\Office Files", False)

            If T Is Nothing = False Then
                RetFolder = T.GetValue("Configuration directory", "")
                T.Close()
                If RetFolder <> "" Then

                    ExportFilePath = RetFolder & "\expfiles.txt"
                    ExportFile = New IO.FileInfo(ExportFilePath)
                    If ExportFile.Exists = True Then
                        LastExportDate = ExportFile.LastWriteTime
                        txtLastExport.Text = LastExportDate
                        Dim lines() As String
                        lines = IO.File.ReadAllLines(ExportFilePath)
                        If lines.Length > 0 Then
                            txtExportFolder.Text = lines(0)
                        End If

                        ' Starting at 1 skips the folder line. For a file with zero lines or one
                        ' line, the upper bound is below 1, so the loop does not run.
                        For x As Integer = 1 To lines.Length - 1
                            ' If a listed file no longer exists, it is skipped and the listing
                            ' continues with the next entry.
                            Dim FI As New IO.FileInfo(lines(x))
                            If FI.Exists Then
                                Dim itm As ListViewItem = ListView1.Items.Add(FI.Name)
                                ' The size is divided by 1000 as a floating-point value, so 2500
                                ' bytes is shown as "2.5 KB".
                                itm.SubItems.Add((FI.Length / 1000).ToString & " KB")
                                itm.SubItems.Add(FI.LastWriteTime.ToString)
                            End If
                        Next

                    Else
                        txtLastExport.Text = "Not Found"
                        ExportFound = False
                    End If

                End If
            End If
        Catch ex As Exception
            ' An exception, such as an unreadable file, stops the listing. Items already added
            ' stay in the list, and the message is shown with an "ERROR:" prefix.
            Dim objfrmMessage As New frmMessage
            objfrmMessage.label1.Text = "ERROR:" & ex.Message
            objfrmMessage.ShowDialog()
            objfrmMessage.Dispose()
            objfrmMessage = Nothing
        End Try

    End Sub

    Private Sub butRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefresh.Click
        ' Refresh takes the same path that runs after an export.
        GetExportInfo()
    End Sub
End Class
