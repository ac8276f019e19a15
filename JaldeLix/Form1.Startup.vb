' Builds the main window in one of three startup modes, chosen by the command-line text: field
' mode, 3D tools mode, or a standard mode that first shows an authentication dialog. Each mode
' reads saved settings with GetSetting, creates the working folder tree under My Documents and
' sets shared globals such as g_Form, g_RootData, g_SnapshotFolder and the export folders. Each
' mode then runs an authorization call, removes tabs by position and enables the UI according to
' the user's plan and expiry. SetKey runs before Authenticate, and the application ends at once if
' authentication leaves g_GoContainer empty or, in field mode, if no usable project is chosen.
Imports System.IO
Imports DeedRunner10
Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports System.Xml.XPath
Imports GMap.NET.CacheProviders
Imports System.Web

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private m_INILookupList As String() = Nothing
    ''' <summary>
    ''' Created and enabled with a 10-second interval in the constructor, before the startup mode is
    ''' chosen, so it runs in all three modes.
    ''' </summary>
    Dim WithEvents m_ZToolsProcessTimer As Timer = Nothing
    Dim m_gis1SourceID As String = ""
    Dim m_workflowSourceID As String = ""
    Public m_isDalneRexCloudHistoryTable As Boolean = False
    Public m_DalneRexCloudHistoryTracking As Boolean = False
    Public flgUpdateAvailable As Boolean = False
    ''' <summary>
    ''' Given a 30-second interval and cancellation support by each startup mode; its timer is
    ''' enabled only once a cloud user is connected.
    ''' </summary>
    Dim WithEvents m_WorkerGetMedia As New BackgroundWorker
    Public m_FlgChanges As Boolean = False
    Dim WithEvents m_WorkerCheckforChanges As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_WorkerTestDB As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_workerpotree As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_workerCountStorage As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_TimerGetMedia As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Given a 60-second interval by each startup mode but not enabled anywhere in this file.
    ''' </summary>
    Dim WithEvents m_TimerCheckforChanges As New System.Windows.Forms.Timer
    Dim WithEvents m_publishWorker As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_publishWorkerSQLite As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_publishWorkerPOSTGIS As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_publishSyncWorker As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_publishXMLWorker As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_publishSyncXMLWorker As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_importWorker As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_importSyncWorker As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_importSnapshot As New System.ComponentModel.BackgroundWorker
    Dim WithEvents m_GetUpdates As New System.ComponentModel.BackgroundWorker
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim strCommand As String = Command()



        ' Setting SelectedIndex to 0 throws when the combo box has no items; that error is ignored
        ' so construction continues.
        Try
            ToolStripcboMedia.SelectedIndex = 0
        Catch ex As Exception

        End Try

        ' The internet check runs before authentication, so g_hasInternet is already set when the
        ' dialog opens.
        g_hasInternet = HaveInternetConnection()


        'must be before Authenticate()
        SetKey()

        ' Environment.SpecialFolder.ProgramFilesX86 resolves to the 32-bit Program Files folder,
        ' or to the only Program Files folder on 32-bit Windows.
        Dim path As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86) + "\MapSync\DalneRex ZTools Software\GsGOZTools.exe"

        txtZToolsPath.Text = path
        m_ZToolsProcessTimer = New Timer
        m_ZToolsProcessTimer.Interval = 10000
        m_ZToolsProcessTimer.Enabled = True

        ' Command() returns the whole argument string, so only an exact, case-insensitive match
        ' selects a mode. For example, "3DTools" selects 3D mode, but "3dtools /x" falls through
        ' to standard mode.
        If strCommand.ToLower = "amdashboard" Then
            StartUpField()

        ElseIf strCommand.ToLower = "3dtools" Then
            StartUp3d()

        Else
            ' Only standard mode authenticates here. If the dialog leaves g_GoContainer as
            ' Nothing, End stops the process before the form is shown.
            Authenticate()
            If g_GoContainer Is Nothing Then
                End
            End If
            StartUpStandard()
        End If

    End Sub

    ''' <summary>
    ''' Shows the authentication dialog modally and disposes it afterwards. The caller judges the
    ''' outcome only through g_GoContainer.
    ''' </summary>
    Private Sub Authenticate()
        Dim n As New frmAuthentication
        n.ShowDialog()
        n.Dispose()
        n = Nothing
    End Sub

    ''' <summary>
    ''' Sets up 3D tools mode without the authentication dialog, relying on CheckAuthorization. It
    ''' removes the first five main tabs and places the 3D tools at position 0.
    ''' </summary>
    Private Sub StartUp3d()
        Me.Text = "DalneRex GO 3D Tools-" + Application.ProductVersion
        chkIs64Bit.Checked = Is64Bit()
        chkCanElevate.Checked = CanElevate()
        chkNoLocalSQL.Checked = False
        ' The checkbox is cleared first, so only a stored True turns on both the checkbox and
        ' g_NoLocalSQL.
        Dim noLocalSQL As Boolean = GetSetting("DalneRex GO", "AM Tools", "NoLocalSQL", False)
        If noLocalSQL = True Then
            chkNoLocalSQL.Checked = True
            g_NoLocalSQL = True
        End If
        Dim syncType As String = GetSetting("DalneRex GO", "AM Tools", "MediaAutoSync", "Manual Sync")
        ' The stored value is compared case-insensitively. Anything other than "auto sync",
        ' including the default "Manual Sync", selects manual sync, and the combo text is
        ' rewritten in its canonical casing.
        If syncType.ToLower = "auto sync" Then
            cboMediaAutoSync.Text = "Auto Sync"
            g_MediaSync = True
        Else
            cboMediaAutoSync.Text = "Manual Sync"
            g_MediaSync = False
        End If
        txtSQLInstance.Text = GetSetting("DalneRex GO", "AM Tools", "LocalDBInstance", "GSGOSOLUTIONS14")
        ' A backslash is appended to the stored or default machine name.
        txtComputerName.Text = GetSetting("DalneRex GO", "AM Tools", "LocalDBComputer", My.Computer.Name) + "\"

        txtExportFolder.Text = GetSetting("DalneRex GO", "AM Tools", "SQLiteLayers", "")
        txtAltPwd.Text = GetSetting("DalneRex GO", "AM Tools", "Alternate", "")
        ' An empty setting is left blank without calling Decrypt; any other stored value is
        ' decrypted before display.
        If txtAltPwd.Text <> "" Then
            txtAltPwd.Text = Decrypt(txtAltPwd.Text, "ENCRYPTION_KEY_PLACEHOLDER")
        End If

        m_TimerGetMedia.Interval = 30000
        m_TimerCheckforChanges.Interval = 60000
        m_WorkerGetMedia.WorkerSupportsCancellation = True
        ' The form is published globally before folder setup and CheckAuthorization run.
        g_Form = Me

        Try

            cboSSType.Text = "CSV"
            ' This removes the seventh page. If there are fewer than seven pages it throws, which
            ' skips the whole folder setup below and reports a FOLDER Setup ERROR.
            TabControl3.TabPages.RemoveAt(6)


            ' The manager data root is Documents\DalneRex Go\Manager, with a _temp folder inside
            ' it.
            Dim rootData As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go"
            Dim rootCheck As String = ""
            rootCheck = rootData
            CreateFolder(rootData)
            rootData = rootData + "\Manager"
            CreateFolder(rootData)
            g_RootData = rootData
            CreateFolder(CheckforSlash(g_RootData) + "_temp")

            ' Parents are created before children. The path grows to Documents\DalneRex
            ' Go\Export\GeoSearchLayer\FromJaldeLix.
            Dim appData As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            appData = appData + "\DalneRex Go"
            CreateFolder(appData)
            CreateFolder(appData + "\FieldProjects")
            appData = appData + "\Export"
            CreateFolder(appData)
            ' Snapshots go to Documents\DalneRex Go\Export\GO+Snapshot.
            g_SnapshotFolder = appData + "\GO+Snapshot"
            CreateFolder(g_SnapshotFolder)
            appData = appData + "\GeoSearchLayer"
            CreateFolder(appData)
            CreateFolder(appData + "\FromArcMap")
            CreateFolder(appData + "\FromQGIS")
            g_ArcGISExportFolder = appData + "\FromArcMap"
            g_QGISExportFolder = appData + "\FromQGIS"
            ' The saved QGIS export folder defaults to the computed FromQGIS path. The global is
            ' replaced only when the saved folder differs ignoring case; for example, a stored
            ' C:\Data\qgis becomes g_QGISExportFolder.
            txtQGISXMLExport.Text = GetSetting("DalneRex GO", "AM Tools", "QGISXMLExport", g_QGISExportFolder)
            If g_QGISExportFolder.ToLower <> txtQGISXMLExport.Text.ToLower Then
                g_QGISExportFolder = txtQGISXMLExport.Text
            End If
            appData = appData + "\FromJaldeLix"
            CreateFolder(appData)
            txtFolder.Text = appData

            Dim folder As String = ""
            ' This reads the "GalveRio" app name with no space, unlike the other settings.
            ' Aligning it would stop finding folders already saved under this key.
            folder = GetSetting("GalveRio", "JaldeLixExportTool", "DefaultFolder", "")
            ' The saved folder is used only if it still exists; otherwise the default FromJaldeLix
            ' folder stays.
            If folder <> "" Then
                If IO.Directory.Exists(folder) = True Then
                    txtFolder.Text = folder
                End If
            End If
        Catch ex As Exception
            ' Folder errors are shown modally, but startup continues with whatever folders and
            ' globals were set before the failure.
            Dim b As New frmMessage
            b.label1.Text = "FOLDER Setup ERROR:" + ex.Message
            b.ShowDialog()
            b.Dispose()
            b = Nothing

        End Try
        ' Each RemoveAt(0) shifts the remaining pages down, so these five calls remove the pages
        ' originally at positions 0 to 4. This step is outside any Try, so fewer than five pages
        ' throws out of the constructor.
        TabControl1.TabPages.RemoveAt(0)
        TabControl1.TabPages.RemoveAt(0)
        TabControl1.TabPages.RemoveAt(0)
        TabControl1.TabPages.RemoveAt(0)
        TabControl1.TabPages.RemoveAt(0)
        Try
            ' Authorization errors are shown, and startup continues with whatever state g_Blob
            ' holds.
            CheckAuthorization()
        Catch ex As Exception
            Dim b As New frmMessage
            b.label1.Text = "CheckAuthorization ERROR:" + ex.Message
            b.ShowDialog()
            b.Dispose()
            b = Nothing

        End Try
        Try
            ' As in standard mode, plans with "-3d" get the 3D tools, here as the first tab.
            If g_Blob.GoUser.GoPlan.ToLower.Contains("-3d") Then
                Open3dTools(0)
                TabControl1.SelectedIndex = 0
            End If
        Catch ex As Exception

        End Try

        ' The media timer starts whenever a user is connected, even with an expired account.
        If g_Blob.IsConnected = True And g_Blob.GoUser Is Nothing = False Then

            Me.m_TimerGetMedia.Enabled = True
            ' Expiry is inclusive. When g_Expires is already past, the window stays open but
            ' TabControl1 and Tools are disabled.
            If g_Expires >= Date.Now Then
                Me.TabControl1.Enabled = True
                Me.Tools.Enabled = True
            Else
                Me.TabControl1.Enabled = False
                Me.Tools.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets up field mode: trims the tabs, requires the user to pick a field project and ends the
    ''' application unless the connection, account and project are all valid. This mode reads no
    ''' QGIS export setting and does not call Authenticate.
    ''' </summary>
    Private Sub StartUpField()
        Me.Text = "DalneRex GO Field-" + Application.ProductVersion
        chkIs64Bit.Checked = Is64Bit()
        chkCanElevate.Checked = CanElevate()
        chkNoLocalSQL.Checked = False
        Dim noLocalSQL As Boolean = GetSetting("DalneRex GO", "AM Tools", "NoLocalSQL", False)
        If noLocalSQL = True Then
            chkNoLocalSQL.Checked = True
            g_NoLocalSQL = True
        End If
        Dim syncType As String = GetSetting("DalneRex GO", "AM Tools", "MediaAutoSync", "Manual Sync")
        If syncType.ToLower = "auto sync" Then
            cboMediaAutoSync.Text = "Auto Sync"
            g_MediaSync = True
        Else
            cboMediaAutoSync.Text = "Manual Sync"
            g_MediaSync = False
        End If
        txtSQLInstance.Text = GetSetting("DalneRex GO", "AM Tools", "LocalDBInstance", "GSGOSOLUTIONS14")
        txtComputerName.Text = GetSetting("DalneRex GO", "AM Tools", "LocalDBComputer", My.Computer.Name) + "\"

        txtExportFolder.Text = GetSetting("DalneRex GO", "AM Tools", "SQLiteLayers", "")
        txtAltPwd.Text = GetSetting("DalneRex GO", "AM Tools", "Alternate", "")
        If txtAltPwd.Text <> "" Then
            txtAltPwd.Text = Decrypt(txtAltPwd.Text, "ENCRYPTION_KEY_PLACEHOLDER")
        End If

        m_TimerGetMedia.Interval = 30000
        m_TimerCheckforChanges.Interval = 60000
        m_WorkerGetMedia.WorkerSupportsCancellation = True
        g_Form = Me

        Try

            cboSSType.Text = "CSV"
            TabControl3.TabPages.RemoveAt(6)


            Dim rootData As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go"
            Dim rootCheck As String = ""
            rootCheck = rootData
            CreateFolder(rootData)
            rootData = rootData + "\Manager"
            CreateFolder(rootData)
            g_RootData = rootData
            CreateFolder(CheckforSlash(g_RootData) + "_temp")

            Dim appData As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            appData = appData + "\DalneRex Go"
            CreateFolder(appData)
            CreateFolder(appData + "\FieldProjects")
            appData = appData + "\Export"
            CreateFolder(appData)
            g_SnapshotFolder = appData + "\GO+Snapshot"
            CreateFolder(g_SnapshotFolder)
            appData = appData + "\GeoSearchLayer"
            CreateFolder(appData)
            CreateFolder(appData + "\FromArcMap")
            CreateFolder(appData + "\FromQGIS")
            g_ArcGISExportFolder = appData + "\FromArcMap"
            g_QGISExportFolder = appData + "\FromQGIS"
            appData = appData + "\FromJaldeLix"
            CreateFolder(appData)
            txtFolder.Text = appData

            Dim folder As String = ""
            folder = GetSetting("GalveRio", "JaldeLixExportTool", "DefaultFolder", "")
            If folder <> "" Then
                If IO.Directory.Exists(folder) = True Then
                    txtFolder.Text = folder
                End If
            End If
        Catch ex As Exception
            Dim b As New frmMessage
            b.label1.Text = "FOLDER Setup ERROR:" + ex.Message
            b.ShowDialog()
            b.Dispose()
            b = Nothing

        End Try
        Try

            ' Each RemoveAt(2) removes the next page, taking out the pages originally at positions
            ' 2 to 6. With 8 pages numbered 0 to 7, the pages left after the next RemoveAt(0) are
            ' the originals 1 and 7. Fewer pages make the Try stop partway without notice.
            TabControl1.TabPages.RemoveAt(2)
            TabControl1.TabPages.RemoveAt(2)
            TabControl1.TabPages.RemoveAt(2)
            TabControl1.TabPages.RemoveAt(2)
            TabControl1.TabPages.RemoveAt(2)

        Catch ex As Exception

        End Try

        TabControl1.TabPages.RemoveAt(0)
        ToolStrip3.Visible = False
        Dim cont As Boolean = False
        Dim c As New frmPIckFieldProject
        c.ShowDialog()
        ' Cancelling the project picker ends the process immediately.
        If c.m_Cancel = True Then
            End
        Else

            ' When not cancelled, the picker must close with at least one item selected; the first
            ' selected item's Tag holds the clsFieldProject.
            Dim item As clsFieldProject = CType(c.ListView1.SelectedItems(0).Tag, clsFieldProject)

            ' The chosen project is stored globally before the field-project authorization call,
            ' and the connection check after it reads g_Blob.
            g_FieldProject = item
            CheckAuthorizationFieldProject()
            Dim n As New frmMessage
            If g_Blob.IsConnected <> True Then
                n.label1.Text = "Could not connect to DalneRex GO Cloud. Closing"
                n.ShowDialog()
            Else
                ' Both expiry checks are strict, so a date equal to now counts as expired. This
                ' differs from the inclusive check on g_Expires in the other modes.
                If item.AcctExpires > Date.Now Then
                    If item.Expires > Date.Now Then
                        cont = True
                    Else

                        n.label1.Text = "Project has expired. Closing"
                        n.ShowDialog()
                    End If

                Else
                    n.label1.Text = "Account has expired. Closing"
                    n.ShowDialog()
                End If

            End If
            n.Dispose()
            n = Nothing
        End If


        ' The picker is disposed only after its selected item has been read.
        c.Dispose()
        c = Nothing

        ' Cloud settings are read even when startup failed; the process ends only afterwards, when
        ' cont is still False.
        ReadCloudSettings()

        If cont = False Then
            End
        End If

    End Sub


    ''' <summary>
    ''' Sets up standard mode after authentication. It appends the version to the designer's title,
    ''' hosts several sub-forms inside this window's panels and gates features by plan and by the
    ''' Bronze flag.
    ''' </summary>
    Private Sub StartUpStandard()
        Me.Text = Me.Text + "-" + Application.ProductVersion
        chkIs64Bit.Checked = Is64Bit()
        chkCanElevate.Checked = CanElevate()

        chkNoLocalSQL.Checked = False
        Dim noLocalSQL As Boolean = GetSetting("DalneRex GO", "AM Tools", "NoLocalSQL", False)
        If noLocalSQL = True Then
            chkNoLocalSQL.Checked = True
            g_NoLocalSQL = True
        End If
        Dim syncType As String = GetSetting("DalneRex GO", "AM Tools", "MediaAutoSync", "Manual Sync")
        If syncType.ToLower = "auto sync" Then
            cboMediaAutoSync.Text = "Auto Sync"
            g_MediaSync = True
        Else
            cboMediaAutoSync.Text = "Manual Sync"
            g_MediaSync = False
        End If
        txtSQLInstance.Text = GetSetting("DalneRex GO", "AM Tools", "LocalDBInstance", "GSGOSOLUTIONS14")
        txtComputerName.Text = GetSetting("DalneRex GO", "AM Tools", "LocalDBComputer", My.Computer.Name) + "\"

        txtExportFolder.Text = GetSetting("DalneRex GO", "AM Tools", "SQLiteLayers", "")
        ' Only standard mode reads the OSGEO4W64 setting.
        txtOSGeo4W64.Text = GetSetting("DalneRex GO", "AM Tools", "OSGEO4W64", "")
        txtAltPwd.Text = GetSetting("DalneRex GO", "AM Tools", "Alternate", "")
        If txtAltPwd.Text <> "" Then
            txtAltPwd.Text = Decrypt(txtAltPwd.Text, "ENCRYPTION_KEY_PLACEHOLDER")
        End If

        m_TimerGetMedia.Interval = 30000
        m_TimerCheckforChanges.Interval = 60000
        m_WorkerGetMedia.WorkerSupportsCancellation = True
        g_Form = Me
        Try

            cboSSType.Text = "CSV"
            TabControl3.TabPages.RemoveAt(6)
            Dim rootData As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go"
            Dim rootCheck As String = ""
            rootCheck = rootData
            CreateFolder(rootData)
            rootData = rootData + "\Manager"
            CreateFolder(rootData)
            g_RootData = rootData
            CreateFolder(CheckforSlash(g_RootData) + "_temp")

            Dim appData As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            appData = appData + "\DalneRex Go"
            CreateFolder(appData)
            CreateFolder(appData + "\FieldProjects")
            appData = appData + "\Export"
            CreateFolder(appData)
            g_SnapshotFolder = appData + "\GO+Snapshot"
            CreateFolder(g_SnapshotFolder)
            appData = appData + "\GeoSearchLayer"
            CreateFolder(appData)
            CreateFolder(appData + "\FromArcMap")
            CreateFolder(appData + "\FromQGIS")
            g_ArcGISExportFolder = appData + "\FromArcMap"
            g_QGISExportFolder = appData + "\FromQGIS"
            txtQGISXMLExport.Text = GetSetting("DalneRex GO", "AM Tools", "QGISXMLExport", g_QGISExportFolder)
            ' A saved value that is blank or only whitespace falls back to the computed FromQGIS
            ' folder, so the global is never set to an empty path.
            If txtQGISXMLExport.Text.Trim = "" Then
                txtQGISXMLExport.Text = g_QGISExportFolder
            End If
            If g_QGISExportFolder.ToLower <> txtQGISXMLExport.Text.ToLower Then
                g_QGISExportFolder = txtQGISXMLExport.Text
            End If
            appData = appData + "\FromJaldeLix"
            CreateFolder(appData)
            txtFolder.Text = appData

            Dim folder As String = ""
            folder = GetSetting("GalveRio", "JaldeLixExportTool", "DefaultFolder", "")
            If folder <> "" Then
                If IO.Directory.Exists(folder) = True Then
                    txtFolder.Text = folder
                End If
            End If
        Catch ex As Exception
            Dim b As New frmMessage
            b.label1.Text = "FOLDER Setup ERROR:" + ex.Message
            b.ShowDialog()
            b.Dispose()
            b = Nothing

        End Try
        Try
            CheckAuthorization()
        Catch ex As Exception
            Dim b As New frmMessage
            b.label1.Text = "CheckAuthorization ERROR:" + ex.Message
            b.ShowDialog()
            b.Dispose()
            b = Nothing

        End Try
        ' Debug.WriteLine calls are compiled only into builds that define DEBUG.
        Debug.WriteLine(Cursor.ToString)
        ' Bronze users get no deploy panel. Otherwise the sub-form's Panel5 is reparented into
        ' panDeploy, so its controls appear inside this window while the hidden sub-form object
        ' stays alive in m_Deploy.
        If g_IsBronze = False Then
            Try
                m_Deploy = New frmGeoSearchDeploy
                m_Deploy.Panel5.Parent = panDeploy
                m_Deploy.Hide()
            Catch ex As Exception
                Dim temp As New frmMessage
                temp.label1.Text = "Deploy ERROR:" + ex.Message
                temp.ShowDialog()
                temp.Dispose()
                temp = Nothing
            End Try
        End If

        Try
            ' The grid builder is hosted for every plan, and any error while creating or loading
            ' it is ignored.
            m_GridBuilder = New frmBuildGrids
            m_GridBuilder.Panel1.Parent = panGridBuilder
            m_GridBuilder.Hide()
            ' Lists the cache folders and, with no selected area, no levels yet.
            m_GridBuilder.LoadForm()
        Catch ex As Exception

        End Try

        Try
            If g_Blob.GoUser.GoPlan.ToLower.Contains("-3d") Then
                ' The tab count is passed, matching the 3D mode call that passes 0 for the first
                ' position.
                Open3dTools(TabControl1.TabPages.Count)
            End If
        Catch ex As Exception

        End Try

        Try
            ' Plans without "-ips" lose the page at index 5, so this depends on the tab order at
            ' this point. A failed removal is ignored.
            If g_Blob.GoUser.GoPlan.ToLower.Contains("-ips") Then
                m_IPSForm = New frmIPSPublish
                m_IPSForm.Panel1.Parent = panIPS
                m_IPSForm.Hide()
                m_IPSForm.ShowInTaskbar = False
            Else
                Try
                    TabControl1.TabPages.RemoveAt(5)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception

        End Try
        ' The PFO panel is hosted only for non-Bronze plans, and its errors are shown rather than
        ' ignored.
        If g_IsBronze = False Then

            Try
                m_PFO = New frmPFO
                m_PFO.Panel1.Parent = panPFO
                m_PFO.Hide()

            Catch ex As Exception
                Dim oMessage As New frmMessage
                oMessage.label1.Text = "PFO ERROR:" + ex.Message
                oMessage.ShowDialog()
                oMessage.Dispose()
                oMessage = Nothing

            End Try
        End If
        Try
            m_Profile = New frmProfile
            m_Profile.Panel1.Parent = panProfile
            m_Profile.Hide()
        Catch ex As Exception

        End Try
        Try
            m_DRun = New frmDrunManage
            m_DRun.Panel1.Parent = panDRun
            m_DRun.Hide()
        Catch ex As Exception

        End Try
        ' Bronze forces the no-local-SQL checkbox on and locks it, disabling the toolstrips and
        ' publishing buttons; every other plan re-enables them all.
        If g_IsBronze = True Then
            chkNoLocalSQL.Checked = True
            chkNoLocalSQL.Enabled = False
            ToolStrip1.Enabled = False
            ToolStrip2.Enabled = False
            ToolStrip9.Enabled = False
            ToolStrip4.Enabled = False
            butPublishXML.Enabled = False
            butPublishSyncXML.Enabled = False
            butToMobileDesktop.Enabled = False
            tlDashboard.Enabled = False
            butGeoidUpdate.Enabled = False

        Else
            chkNoLocalSQL.Enabled = True
            ToolStrip1.Enabled = True
            ToolStrip2.Enabled = True
            ToolStrip9.Enabled = True
            ToolStrip4.Enabled = True
            butPublishXML.Enabled = True
            butPublishSyncXML.Enabled = True
            butToMobileDesktop.Enabled = True
            tlDashboard.Enabled = True
            butGeoidUpdate.Enabled = True

        End If
        ' Only standard mode fills the account tab. It shares the connected-user test and the
        ' inclusive expiry rule used in 3D mode.
        If g_Blob.IsConnected = True And g_Blob.GoUser Is Nothing = False Then
            FillAccountTab()
            Me.m_TimerGetMedia.Enabled = True
            If g_Expires >= Date.Now Then
                Me.TabControl1.Enabled = True
                Me.Tools.Enabled = True
            Else
                Me.TabControl1.Enabled = False
                Me.Tools.Enabled = False
            End If

        End If

        ' Cloud settings are read last, after every hosted panel and enable state has been set up.
        ReadCloudSettings()
        Debug.WriteLine(Cursor.ToString)
    End Sub

End Class
