' Gives the main form its account activation, layer listing, shapefile export helpers and teardown
' of the embedded tool forms. CheckAuthorization starts by putting the form in a locked "Not
' Activated" state. It unlocks the tabs only when the encrypted config file matches this computer
' and the blob service returns a user. In that case it loads projects, creates the media folders,
' sets up the media log and change table, and starts the storage-count worker. FillListView reads
' every table in g_DB into ListView1 with its geometry summary. FormClosing saves preferences,
' sends usage, and then calls each Close routine, which hands an embedded panel back to its own
' form before closing it.
Imports System
Imports System.IO
Imports System.Data
Imports Microsoft.SqlServer.Dac
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports Microsoft.WindowsAzure
Imports System.Security.Cryptography
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Xml
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports JaldeLix.GalveRio

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilt on every successful activation as one table "wf" with a string WF column and an
    ''' Int32 CNT column; nothing in this file fills it.
    ''' </summary>
    Private m_DSChanges As DataSet
    ''' <summary>
    ''' Projects from the last successful QueryGoProjects call; cboProjects is sorted, so a combo
    ''' index need not match an index in this list.
    ''' </summary>
    Dim m_Projects As List(Of GoProjectEntity)

    Friend WithEvents labelActivated As System.Windows.Forms.ToolStripLabel
    Friend WithEvents statusLabelAcct As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusLabelExpires As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cboProjects As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Tools As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents cboSource As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents cboConnection As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents txtComputerName As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLInstance As System.Windows.Forms.TextBox
    Friend WithEvents labelWFChanges As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents txtBuilderProject As System.Windows.Forms.TextBox
    Friend WithEvents tlDashboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtOSGeo4W64 As System.Windows.Forms.TextBox
    Friend WithEvents txtQGISXMLExport As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Each tool form is held here while open; its Close routine below sets the field back to
    ''' Nothing, so Nothing means the tool is not open.
    ''' </summary>
    Private WithEvents m_GPS2GIS As frmGPS2GIS
    Private WithEvents m_Profile As frmProfile
    Private WithEvents m_3dTools As frm3dTools
    Private WithEvents m_IPSForm As frmIPSPublish
    Private WithEvents m_DupsAddressTool As frmAddressDupsTool
    Private WithEvents m_Export As frmExportXML
    Private WithEvents m_GridBuilder As frmBuildGrids
    Private WithEvents m_AddTool As frmAddTool
    Private WithEvents m_RoadTool As frmRoadsTool
    Private WithEvents m_E911Analyzer As frmE911Analyzer
    Private WithEvents m_Deploy As frmGeoSearchDeploy
    Private WithEvents m_DRun As frmDrunManage
    Private WithEvents m_PFO As frmPFO
    Private WithEvents m_Map As frmZMap
    Private WithEvents m_Dashboard As ZalraDor.frmDashboard
    Private WithEvents m_NetMap As frmNetMap

#Region "Dashboard / Background Workers"

    ''' <summary>
    ''' Returns True only if CreateDBFfromDT2 returns True and WriteShapeFile finishes without
    ''' throwing; any exception leaves False. The file base name is argName &amp; "-" &amp; argTcks,
    ''' so "roads" and "638" give "roads-638". The DataSet is disposed in every case, so callers
    ''' must not use it afterwards.
    ''' </summary>
    Private Function ExportShapeFiles2(ByVal ds As DataSet, dsschema As DataSet, ByVal argName As String, ByVal argType As String, ByVal argFolder As String, ByVal argTcks As String, Optional ByVal IsWGS84 As Boolean = False) As Boolean

        Dim exportFolder As String = argFolder
        ExportShapeFiles2 = False

        Try
            ' Field layout comes from the first table of dsschema and rows from the first table of
            ' ds; if this step returns anything but True, no shapefile is written.
            If CreateDBFfromDT2(dsschema.Tables(0), ds.Tables(0), False) = True Then

                ' now we write out the SHP having extra fields from the _DBF table (created above)

                Dim cls As clsExportShapeFile = Nothing
                cls = New clsExportShapeFile
                cls.IncludeGsImageField = False
                cls.IsWGS84 = IsWGS84
                cls.WriteShapeFile(ds.Tables(0), exportFolder, argName & "-" & argTcks, argType, False)

                cls = Nothing
                ExportShapeFiles2 = True
            End If

        Catch ex As Exception

        End Try

        ' prepare for next layer
        ds.Dispose()
        ds = Nothing

    End Function

    ''' <summary>
    ''' Same flow as ExportShapeFiles2, except the DBF is built from the data table alone. The
    ''' method returns False on failure or exception, and ds is disposed either way.
    ''' </summary>
    Private Function ExportShapeFiles(ByVal ds As DataSet, ByVal argName As String, ByVal argType As String, ByVal argFolder As String, ByVal argTcks As String, Optional ByVal IsWGS84 As Boolean = False) As Boolean

        Dim exportFolder As String = argFolder
        ExportShapeFiles = False

        Try
            If CreateDBFfromDT(ds.Tables(0), False) = True Then

                ' now we write out the SHP having extra fields from the _DBF table (created above)

                Dim cls As clsExportShapeFile = Nothing
                cls = New clsExportShapeFile
                cls.IncludeGsImageField = False
                cls.IsWGS84 = IsWGS84
                cls.WriteShapeFile(ds.Tables(0), exportFolder, argName & "-" & argTcks, argType, False)

                cls = Nothing

                ExportShapeFiles = True
            End If

        Catch ex As Exception

        End Try

        ' prepare for next layer
        ds.Dispose()
        ds = Nothing

    End Function

    ''' <summary>
    ''' Adds one row per layer table in g_DB: the name, then nine subitems in a fixed order. These
    ''' are geometry type, row count, MinX, MaxX, MinY, MaxY, the gsid flag, the muid_g flag and
    ''' SRID. The wait cursor is restored only when the loop completes.
    ''' </summary>
    Private Sub FillListView()

        Me.Cursor = Cursors.WaitCursor
        ListView1.Items.Clear()

        Dim layers As List(Of String) = GetTablesList(g_DB)

        For Each lyr In layers


            ' Tables whose names end in "_settings", in any letter case, are not layers and get no
            ' row.
            If lyr.ToLower.EndsWith("_settings") = False Then
                Dim qry As String = ""
                Dim ds As DataSet = Nothing
                Dim dsOK As Boolean = True
                ' The table name is bracketed with any "]" doubled, so a table named a]b becomes
                ' [a]]b]. The query expects a geom column and adds its SRID and geometry type to
                ' every row.
                ds = GetODBCDataSet(g_CS, "select *, geom.STSrid as SRID, geom.STGeometryType() as geom_type from " & g_DB & ".dbo.[" & lyr.Replace("]", "]]") & "]", lyr)

                ' A Nothing result is treated as bad geometry. Every shape is rewritten with
                ' MakeValid and the read is tried once more; if it still fails, the layer gets no
                ' list item.
                If ds Is Nothing Then

                    ' sometimes, geometry is in such bad form that all '_aggregate' analytics fail, so we correct them here.

                    qry = "update " & g_DB & ".dbo.[" & lyr.Replace("]", "]]") & "] set geom = geom.MakeValid()"
                    RunQuery(g_CS, qry, True)
                    ds = GetODBCDataSet(g_CS, "select *, geom.STSrid as SRID, geom.STGeometryType() as geom_type from " & g_DB & ".dbo.[" & lyr.Replace("]", "]]") & "]", lyr)

                    If ds Is Nothing Then dsOK = False
                End If

                If dsOK = True Then

                    Dim li As ListViewItem = ListView1.Items.Add(lyr)
                    Dim objExists As Boolean = DataTableColumnExists(ds.Tables(0), "gsid")
                    Dim objExists_Mu As Boolean = DataTableColumnExists(ds.Tables(0), "muid_g")
                    Dim SRID As String = "0"


                    ' An empty table still gets all nine subitems so the columns stay aligned,
                    ' with "Unknown" as its type and zeros for the numbers.
                    If ds.Tables(0).Rows.Count = 0 Then
                        li.SubItems.Add("Unknown")
                        li.SubItems.Add("0")
                        li.SubItems.Add("0")
                        li.SubItems.Add("0")
                        li.SubItems.Add("0")
                        li.SubItems.Add("0")
                        li.SubItems.Add(objExists.ToString)
                        li.SubItems.Add(objExists_Mu.ToString)

                        li.SubItems.Add("0")

                    Else

                        ' Geometry type and SRID are taken from the first row only, so a table of
                        ' mixed shapes is shown as whatever its first row holds.
                        If Not IsDBNull(ds.Tables(0).Rows(0)("geom_type")) Then
                            li.SubItems.Add(ds.Tables(0).Rows(0)("geom_type"))
                        Else
                            li.SubItems.Add("UNK")
                        End If
                        li.SubItems.Add(ds.Tables(0).Rows.Count)
                        If Not IsDBNull(ds.Tables(0).Rows(0)("srid")) Then
                            SRID = ds.Tables(0).Rows(0)("srid")
                        Else
                            SRID = "0"
                        End If
                        ' ds is replaced by a one-row extent query; the code reads point 1 of the
                        ' aggregate envelope as the minimum corner and point 3 as the maximum.
                        ds = GetODBCDataSet(g_CS, "SELECT   geometry::EnvelopeAggregate(geom).STPointN(1).STX AS MinX,   geometry::EnvelopeAggregate(geom).STPointN(1).STY AS MinY," _
                         & "  geometry::EnvelopeAggregate(geom).STPointN(3).STX AS MaxX,  geometry::EnvelopeAggregate(geom).STPointN(3).STY AS MaxY FROM " & g_DB & ".dbo.[" & lyr.Replace("]", "]]") & "]", lyr)

                        ' If the extent query fails or returns nulls, the bounds fall back to "0".
                        Try
                            li.SubItems.Add(ds.Tables(0).Rows(0)("minx"))
                            li.SubItems.Add(ds.Tables(0).Rows(0)("maxx"))
                            li.SubItems.Add(ds.Tables(0).Rows(0)("miny"))
                            li.SubItems.Add(ds.Tables(0).Rows(0)("maxy"))
                        Catch ex As Exception
                            li.SubItems.Add("0")
                            li.SubItems.Add("0")
                            li.SubItems.Add("0")
                            li.SubItems.Add("0")
                        End Try

                        li.SubItems.Add(objExists.ToString)
                        li.SubItems.Add(objExists_Mu.ToString)

                        li.SubItems.Add(SRID)

                    End If

                    ' Image 4 marks a layer that has both the gsid and muid_g columns; a layer
                    ' missing either gets image 3.
                    If objExists = True And objExists_Mu = True Then
                        li.ImageIndex = 4
                    Else
                        li.ImageIndex = 3
                    End If

                End If
            End If


        Next

        Me.Cursor = Cursors.Default


    End Sub
#End Region

    ''' <summary>
    ''' Every path that does not reach full activation leaves the form locked, with g_Acct empty and
    ''' g_Expires at its placeholder date.
    ''' </summary>
    Friend Sub CheckAuthorization()

        TabControl1.Enabled = False
        labelActivated.Text = "Not Activated"
        labelActivated.Image = My.Resources.lightoff
        labelWFChanges.Visible = False
        statusLabelAcct.Text = "Acct:"
        statusLabelExpires.Text = "Exp:"
        g_Acct = ""
        g_Expires = "1/1/2000"

        g_Blob = Nothing
        g_GoPlan = ""
        ' A new service object is created on each call, so nothing from an earlier activation
        ' carries over.
        g_Blob = New GsGoBlobService

        ' The config file is decrypted with g_Key and split on "|". Field 0 is compared with the
        ' computer name, field 2 is the account and web ID, field 3 is the expiry, and field 5 is
        ' the media path; fields 1 and 4 are not read here.
        If File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\DalneRex GO\Manager\_GoTools\GoTools.cfg") Then
            Dim content As String = Decrypt(File.ReadAllText(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\DalneRex GO\Manager\_GoTools\GoTools.cfg"), g_Key)
            Dim ar() As String = content.Split("|")
            ' The match ignores letter case, so "PC-01" and "pc-01" match; a file written on
            ' another computer leaves the form inactive.
            If ar(0).ToLower = My.Computer.Name.ToLower Then

                ' This expiry is only a starting value; the date held by the service replaces it
                ' once the user is found.
                Dim expire As Date = ar(3)
                ' Activation needs three things in turn: a connection, a user query by web ID, and
                ' then both IsConnected and a non-Nothing GoUser.
                If g_Blob.ConnecttoAzure = True Then
                    g_Blob.QueryGoUserbyWebID(ar(2), "")
                    If g_Blob.IsConnected = True And g_Blob.GoUser IsNot Nothing Then
                        g_GoPlan = g_Blob.GoUser.GoPlan
                        ' Any plan name containing "bronze" in any case, such as "Bronze Monthly",
                        ' sets g_IsBronze.
                        If g_GoPlan.ToLower.Contains("bronze") = True Then
                            g_IsBronze = True
                        Else
                            g_IsBronze = False
                        End If
                        expire = g_Blob.GoUser.Expires
                        ' Projects are loaded before the tabs are enabled, so cboProjects is
                        ' filled by the time the user can reach it.
                        GetProjects()
                        labelActivated.Text = "Activated"
                        m_TimerCheckforChanges.Enabled = False
                        labelActivated.Image = My.Resources.lighton
                        statusLabelAcct.Text = "Acct: " & ar(2)
                        statusLabelExpires.Text = "Exp: " & expire.ToString
                        Me.TabControl1.Enabled = True
                        g_Acct = ar(2)
                        g_Expires = expire
                        Dim goUID As String = ""
                        ' Field 5 becomes g_GoUID and is used as the per-user folder name under
                        ' SQLImport and GsGo below.
                        Dim MediaPath As String = ar(5)
                        g_GoUID = MediaPath
                        Try
                            ' The local account database is skipped when g_NoLocalSQL is set, and
                            ' a failure to create it does not stop activation.
                            Dim cWf As New clsWorkFlows
                            If g_NoLocalSQL = False Then
                                cWf.CreateLocalAcctDatabase(g_Acct)
                            End If
                        Catch ex As Exception

                        End Try

                        Dim root As String = ""
                        root = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)

                        CreateFolder(root & "\DalneRex Go")
                        CreateFolder(root & "\DalneRex Go\SQLImport")
                        CreateFolder(root & "\DalneRex Go\SQLImport\" & MediaPath)
                        CreateFolder(root & "\DalneRex Go\SQLImport\" & MediaPath & "\SHPWGS84")

                        goUID = ""
                        cboSource.Text = "Workflows"
                        ' RootMediaPath is trimmed of trailing backslashes, and the LM folder
                        ' under it is created and used. So "D:\Media\" with media path "X1" ends
                        ' in "\GsGo\X1\LM". A non-empty RootMediaPathUser then replaces this path
                        ' as stored. If neither setting exists, g_RootMediaMapFolder keeps its
                        ' earlier value.
                        If GetSetting("GalveRio", "Preferences", "RootMediaPath", "") <> "" Then
                            goUID = GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
                            goUID = goUID.TrimEnd("\")
                            CreateFolder(goUID & "\DalneRex Go\GsGo")
                            CreateFolder(goUID & "\DalneRex Go\GsGo\" & MediaPath)
                            CreateFolder(goUID & "\DalneRex Go\GsGo\" & MediaPath & "\LM")
                            g_RootMediaMapFolder = goUID & "\DalneRex Go\GsGo\" & MediaPath & "\LM"
                        End If
                        If GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "") <> "" Then
                            goUID = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
                            g_RootMediaMapFolder = goUID
                        End If
                        txtMediaPath.Text = g_RootMediaMapFolder

                        txtBuilderProject.Text = ""
                        Try
                            ' If the user's web ID cannot be read, the builder project box stays
                            ' empty.
                            txtBuilderProject.Text = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) & "\DalneRex GO\MapSync\Pro911\" & g_Blob.GoUser.WebID()
                        Catch ex As Exception

                        End Try

                        ' The media log is kept per GoUID under g_RootData\common\logs. An
                        ' existing file is loaded; otherwise an empty "medialog" table is built in
                        ' memory, and this method does not save it.
                        If File.Exists(CheckforSlash(g_RootData) & "common\logs\" & g_Blob.GoUser.GoUID & "_MediaLog.xml") = True Then
                            g_MediaLog = Nothing
                            g_MediaLog = New DataSet
                            g_MediaLog.ReadXml(CheckforSlash(g_RootData) & "common\logs\" & g_Blob.GoUser.GoUID & "_MediaLog.xml")
                        Else
                            ' create
                            g_MediaLog = Nothing
                            g_MediaLog = New DataSet
                            Dim tb As DataTable = g_MediaLog.Tables.Add("medialog")
                            Dim dc As DataColumn = tb.Columns.Add("LogTime", Type.GetType("System.DateTime"))
                            dc = tb.Columns.Add("Success", Type.GetType("System.Boolean"))
                            dc = tb.Columns.Add("Folder", Type.GetType("System.String"))
                            dc = tb.Columns.Add("Name", Type.GetType("System.String"))
                            dc = tb.Columns.Add("Size", Type.GetType("System.Double"))
                        End If

                        m_DSChanges = Nothing
                        m_DSChanges = New DataSet
                        m_DSChanges.Tables.Add("wf")
                        m_DSChanges.Tables(0).Columns.Add("WF", Type.GetType("System.String"))
                        m_DSChanges.Tables(0).Columns.Add("CNT", Type.GetType("System.Int32"))

                        Me.tlDashboard.Enabled = True
                        ' BackgroundWorker throws if RunWorkerAsync is called while the worker is
                        ' still busy, so a second activation must not start before the count
                        ' finishes.
                        m_workerCountStorage.RunWorkerAsync()

                    End If

                End If


            End If
        End If

    End Sub


#Region "Close Forms"

    ''' <summary>
    ''' g_mapForm is cleared before the map closes, and any error raised while closing is ignored.
    ''' </summary>
    Private Sub CloseMap()
        Try
            If m_Map IsNot Nothing Then

                g_mapForm = Nothing
                m_Map.Close()
                m_Map.Dispose()
                m_Map = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CloseNetMap()

        If m_NetMap IsNot Nothing Then
            ' The panel was moved into one of this form's tab pages. Giving it back to its own
            ' form lets Close and Dispose take the panel with the form instead of leaving it on
            ' this form.
            m_NetMap.Panel1.Parent = m_NetMap
            m_NetMap.Close()
            m_NetMap.Dispose()
            m_NetMap = Nothing
        End If

    End Sub
    Private Sub CloseIPSForm()

        If m_IPSForm IsNot Nothing Then
            m_IPSForm.Panel1.Parent = m_IPSForm
            m_IPSForm.Close()
            m_IPSForm.Dispose()
            m_IPSForm = Nothing
        End If

    End Sub
    ''' <summary>
    ''' The 3D tools get a tab of their own, inserted at argIndex; Close3dTools takes their panel
    ''' back.
    ''' </summary>
    Private Sub Open3dTools(ByVal argIndex As Integer)
        m_3dTools = New frm3dTools
        ' The new page is inserted at argIndex, so pages at or after that index move one place
        ' right; the tool form stays hidden and only its panel shows.
        TabControl1.TabPages.Insert(argIndex, "3D Tools")
        m_3dTools.Panel1.Parent = TabControl1.TabPages(argIndex)
        m_3dTools.Hide()
    End Sub
    Private Sub Close3dTools()

        If m_3dTools IsNot Nothing Then
            m_3dTools.Panel1.Parent = m_3dTools
            m_3dTools.Close()
            m_3dTools.Dispose()
            m_3dTools = Nothing
        End If

    End Sub
    Private Sub CloseProfile()

        If m_Profile IsNot Nothing Then
            m_Profile.Panel1.Parent = m_Profile
            m_Profile.Close()
            m_Profile.Dispose()
            m_Profile = Nothing
        End If

    End Sub
    ''' <summary>
    ''' The dashboard has no embedded panel to reclaim, so it is simply closed and disposed.
    ''' </summary>
    Private Sub CloseDashboard()

        If m_Dashboard IsNot Nothing Then
            m_Dashboard.Close()
            m_Dashboard.Dispose()
            m_Dashboard = Nothing
        End If

    End Sub
    Private Sub CloseDeploy()

        If m_Deploy IsNot Nothing Then
            ' This tool embeds Panel5 rather than Panel1, so Panel5 is the one handed back.
            m_Deploy.Panel5.Parent = m_Deploy
            m_Deploy.Close()
            m_Deploy.Dispose()
            m_Deploy = Nothing
        End If

    End Sub
    Private Sub CloseGPS2GIS()

        If m_GPS2GIS IsNot Nothing Then
            m_GPS2GIS.Panel1.Parent = m_GPS2GIS
            m_GPS2GIS.Close()
            m_GPS2GIS = Nothing
        End If

    End Sub
    Private Sub CloseDRun()

        If m_DRun IsNot Nothing Then
            m_DRun.Panel1.Parent = m_DRun
            m_DRun.Close()
            m_DRun = Nothing
        End If

    End Sub
    Private Sub ClosePFOTool()

        If m_PFO IsNot Nothing Then
            m_PFO.Panel1.Parent = m_PFO
            m_PFO.Close()
            m_PFO = Nothing
        End If

    End Sub
    Private Sub CloseRoadTool()

        If m_RoadTool IsNot Nothing Then
            m_RoadTool.Panel1.Parent = m_RoadTool
            m_RoadTool.Close()
            m_RoadTool = Nothing
        End If

    End Sub
    Private Sub CloseE911Tool()

        If m_E911Analyzer IsNot Nothing Then
            m_E911Analyzer.Panel1.Parent = m_E911Analyzer
            m_E911Analyzer.Close()
            m_E911Analyzer = Nothing
        End If

    End Sub
    Private Sub CloseGridBuilder()

        If m_GridBuilder IsNot Nothing Then
            m_GridBuilder.Panel1.Parent = m_GridBuilder
            m_GridBuilder.Close()
            m_GridBuilder = Nothing
        End If

    End Sub

    ''' <summary>
    ''' No panel is reclaimed here, and errors raised while closing are ignored.
    ''' </summary>
    Private Sub CloseDupsAddress()
        If m_DupsAddressTool IsNot Nothing Then
            Try
                m_DupsAddressTool.Close()
                m_DupsAddressTool.Dispose()
                m_DupsAddressTool = Nothing
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub CloseAddTool()
        If m_AddTool IsNot Nothing Then
            m_AddTool.Panel1.Parent = m_AddTool
            m_AddTool.Close()
            m_AddTool = Nothing
        End If

    End Sub

    Private Sub CloseExport()
        If m_Export IsNot Nothing Then
            m_Export.Panel1.Parent = m_Export
            m_Export.Close()
            m_Export = Nothing
        End If

    End Sub
#End Region


    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are saved before anything that can throw. They use the "DalneRex GO"/"AM Tools"
        ' keys, not the "GalveRio"/"Preferences" keys read at activation.
        SaveSetting("DalneRex GO", "AM Tools", "LocalDBComputer", Me.txtComputerName.Text.TrimEnd("\"))
        SaveSetting("DalneRex GO", "AM Tools", "LocalDBInstance", Me.txtSQLInstance.Text)
        SaveSetting("DalneRex GO", "AM Tools", "SQLiteLayers", Me.txtExportFolder.Text)
        SaveSetting("DalneRex GO", "AM Tools", "NoLocalSQL", chkNoLocalSQL.Checked.ToString())
        SaveSetting("DalneRex GO", "AM Tools", "OSGEO4W64", txtOSGeo4W64.Text)
        SaveSetting("DalneRex GO", "AM Tools", "QGISXMLExport", txtQGISXMLExport.Text)
        Try
            ' Usage is sent after the settings are saved, and a failure here does not stop the
            ' tool forms from being closed.
            SendGsGOUsage()

        Catch ex As Exception

        End Try

        ' Each routine checks its field for Nothing, so tools that were never opened are skipped.
        CloseDupsAddress()
        CloseNetMap()
        CloseProfile()
        Close3dTools()
        CloseDeploy()
        CloseGPS2GIS()
        CloseAddTool()
        CloseRoadTool()
        CloseE911Tool()
        CloseExport()
        CloseDRun()
        ClosePFOTool()
        CloseMap()
        CloseDashboard()
        CloseGridBuilder()
        CloseIPSForm()

    End Sub


    ''' <summary>
    ''' The connection list is built for g_Acct alone, and the m_GetUpdates worker is started last.
    ''' Any exception stops the rest of Load silently.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Try
            Dim acctList As New List(Of String)
            acctList.Add(g_Acct)

            cboConnection.Items.Clear()
            cboConnection.Text = ""

            Debug.WriteLine(Cursor.ToString)
            For Each acct In acctList
                Dim dbList As List(Of String) = GetDatabasesList(acct)
                For Each db In dbList
                    ' Databases named "deedrunner", in any case, are left out of the list.
                    If db.ToLower <> "deedrunner" Then
                        cboConnection.Items.Add(db)
                    End If

                Next
                cboConnection.Items.Add("SQLite Layers")
                ' "SQLite Layers" was just added, so the count is never zero here. Index 0 selects
                ' the first database, or "SQLite Layers" if there are none, and "POSTGIS" is
                ' appended after the selection is made.
                If Me.cboConnection.Items.Count > 0 Then
                    cboConnection.SelectedIndex = 0
                End If

                cboConnection.Items.Add("POSTGIS")
            Next
            Debug.WriteLine(Cursor.ToString)

            Me.m_GetUpdates.RunWorkerAsync()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Items read "Description (ID)", for example "Main (42)", and are sorted by that text. With no
    ''' projects, setting SelectedIndex to 0 throws; the error is logged through AddGsGOErr and the
    ''' combo is left empty.
    ''' </summary>
    Private Sub GetProjects()
        Dim projects As List(Of GoProjectEntity)

        Try

            projects = g_Blob.QueryGoProjects(True)
            m_Projects = projects
            cboProjects.Items.Clear()
            cboProjects.Sorted = True
            For Each proj In projects
                cboProjects.Items.Add(proj.Description & " (" & proj.GoProjectID & ")")

            Next


            cboProjects.SelectedIndex = 0
        Catch ex As Exception
            AddGsGOErr("frmDesktop", "GetProjects", ex.Message)
        End Try


    End Sub

End Class
