' Drives the account, database and SQL tool side of the main form. CheckAuthorizationFieldProject
' signs the user in through the cloud services. When a user record is found, it unlocks the tabs,
' makes the per-user folders and loads or builds the media log. Picking a database node in
' TreeView1 sets g_DB and rebuilds the embedded tool panels. The SQL tab sends free-typed
' statements to ODBC helpers chosen by the leading keyword. Other handlers prepare a table with a
' GsID primary key and MUID_G field, or preview a table's rows.
Imports System.Data.Odbc
Imports Microsoft.VisualBasic.Devices
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports System.IO
Imports JaldeLix.clsExcel
Imports JaldeLix.GalveRio
Imports System.Security.Permissions
Imports JaldeLix.clsCustomer
Imports Microsoft.Azure
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.Storage
Imports Microsoft.WindowsAzure.Storage.Auth
Imports Microsoft.WindowsAzure.Storage.Blob
Imports Microsoft.WindowsAzure.Storage.Table

Imports System.Security.Cryptography
Imports System.Xml.XPath

Imports GsGoCloudAPI
Imports System.Threading

Imports System.Data.SQLite

Imports System.Xml
Imports BruTile

Imports Newtonsoft.Json
Imports JaldeLix.clsFieldProject


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These three buttons are enabled only while a database node, not the root, is selected in
    ''' TreeView1.
    ''' </summary>
    Friend WithEvents butImportWF As System.Windows.Forms.ToolStripButton
    Friend WithEvents butSyncWF As System.Windows.Forms.ToolStripButton
    Friend WithEvents butPublishLayers As System.Windows.Forms.ToolStripButton

#Region "Methods"

    ''' <summary>
    ''' The form is unlocked only when the Azure connection succeeds and a GoUser is returned;
    ''' otherwise the tabs and dashboard stay as they were.
    ''' </summary>
    Private Sub CheckAuthorizationFieldProject()
        If g_Blob Is Nothing Then
            g_Blob = New GsGoBlobService()
        End If
        Dim x As New clsCloudAPI
        Dim goCon As GoContainer = Nothing
        goCon = x.AmToolsAuth(g_FieldProject.WebID, g_FieldProject.Connection)
        ' The container is cleared before it is reassigned, so a failed sign-in never leaves the
        ' previous account's container behind. SendGsGOUsage reads its connection string from this
        ' container.
        g_GoContainer = Nothing
        If goCon IsNot Nothing Then
            g_GoContainer = goCon
        End If
        If g_Blob.ConnecttoAzure() Then
            g_Blob.QueryGoUserbyWebID(g_FieldProject.WebID, "")
            If g_Blob.IsConnected And g_Blob.GoUser IsNot Nothing Then
                g_GoPlan = g_Blob.GoUser.GoPlan
                Dim d As Date = g_Blob.GoUser.Expires
                GetProjects()
                labelActivated.Text = "Activated"
                ' The change-polling timer starts only after a successful sign-in.
                m_TimerCheckforChanges.Enabled = True
                labelActivated.Image = My.Resources.Resources.lighton
                statusLabelAcct.Text = "Acct: " & g_FieldProject.WebID
                statusLabelExpires.Text = "Exp: " & d.ToString

                Me.TabControl1.Enabled = True

                'store in global variables
                g_Acct = g_FieldProject.WebID
                g_Expires = d
                Dim _GoUID As String = ""
                _GoUID = g_FieldProject.GoUID
                g_GoUID = _GoUID
                Dim strLocationUserPath As String = ""
                strLocationUserPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                ' The folders are created in parent-to-child order under My Documents, ending in a
                ' per-GoUID SHPWGS84 folder.
                CreateFolder(strLocationUserPath & "\DalneRex Go")
                CreateFolder(strLocationUserPath & "\DalneRex Go\SQLImport")
                CreateFolder(strLocationUserPath & "\DalneRex Go\SQLImport\" & _GoUID)
                CreateFolder(strLocationUserPath & "\DalneRex Go\SQLImport\" & _GoUID & "\SHPWGS84")
                strLocationUserPath = ""
                cboSource.Text = "Workflows"

                ' A RootMediaPath preference yields a per-GoUID "LM" media folder under that root.
                If GetSetting("GalveRio", "Preferences", "RootMediaPath", "") <> "" Then
                    strLocationUserPath = GetSetting("GalveRio", "Preferences", "RootMediaPath", "")
                    ' Trailing backslashes are removed before appending, so "D:\Media\" gives
                    ' "D:\Media\DalneRex Go\GsGo\..." with no doubled separator.
                    strLocationUserPath = strLocationUserPath.TrimEnd("\"c)
                    CreateFolder(strLocationUserPath & "\DalneRex Go\GsGo")
                    CreateFolder(strLocationUserPath & "\DalneRex Go\GsGo\" & _GoUID)
                    CreateFolder(strLocationUserPath & "\DalneRex Go\GsGo\" & _GoUID & "\LM")
                    g_RootMediaMapFolder = strLocationUserPath & "\DalneRex Go\GsGo\" & _GoUID & "\LM"
                End If

                ' A RootMediaPathUser preference replaces the derived folder as is, without
                ' creating it. If neither preference is set, g_RootMediaMapFolder keeps whatever
                ' value it already had.
                If GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "") <> "" Then
                    strLocationUserPath = GetSetting("GalveRio", "Preferences", "RootMediaPathUser", "")
                    g_RootMediaMapFolder = strLocationUserPath
                End If
                txtMediaPath.Text = g_RootMediaMapFolder
                txtBuilderProject.Text = ""

                ' The media log is per user and is read back from XML when it exists. Otherwise a
                ' new "medialog" table is built with the five columns LogTime, Success, Folder,
                ' Name and Size.
                If File.Exists(CheckforSlash(g_RootData) & "common\logs\" & g_Blob.GoUser.GoUID & "_MediaLog.xml") Then
                    g_MediaLog = Nothing
                    g_MediaLog = New DataSet
                    g_MediaLog.ReadXml(CheckforSlash(g_RootData) & "common\logs\" & g_Blob.GoUser.GoUID & "_MediaLog.xml")

                Else
                    g_MediaLog = Nothing
                    g_MediaLog = New DataSet
                    Dim x3 As DataTable = g_MediaLog.Tables.Add("medialog")
                    Dim x4 As DataColumn
                    x4 = x3.Columns.Add("LogTime", GetType(System.DateTime))
                    x4 = x3.Columns.Add("Success", GetType(Boolean))
                    x4 = x3.Columns.Add("Folder", GetType(String))
                    x4 = x3.Columns.Add("Name", GetType(String))
                    x4 = x3.Columns.Add("Size", GetType(Double))
                End If
                ' The change-count set is rebuilt empty on every activation, with one "wf" table
                ' holding a workflow name (WF) and a count (CNT).
                m_DSChanges = Nothing
                m_DSChanges = New DataSet
                m_DSChanges.Tables.Add("wf")
                m_DSChanges.Tables(0).Columns.Add("WF", GetType(String))
                m_DSChanges.Tables(0).Columns.Add("CNT", GetType(Integer))
                tlDashboard.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' The tab controls, buttons and tool panels are first hidden or closed, then rebuilt for the
    ''' chosen node. The root node (level 0) clears g_DB and leaves every tool disabled.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        TabControl2.Visible = False
        TabControl5.Visible = False
        butImportWF.Enabled = False
        mnuTools.Enabled = False
        butSyncWF.Enabled = False
        butPublishLayers.Enabled = False
        CloseGPS2GIS()
        CloseExport()
        CloseAddTool()
        If e.Node.Level = 0 Then
            g_DB = ""
        Else
            g_DB = e.Node.Text

            ' Each tool form's Panel1 is moved into a host panel on this form, and the form itself
            ' stays hidden. Its controls then show inside this form's panels.
            m_GPS2GIS = New frmGPS2GIS
            m_GPS2GIS.Panel1.Parent = panAppend
            m_GPS2GIS.Hide()

            m_Export = New frmExportXML
            m_Export.Panel1.Parent = panExport
            m_Export.Hide()
            ' The road and address tools are made only for database names ending in "_e911", in
            ' any case; "County_E911" qualifies, "E911County" does not.
            If g_DB.ToLower.EndsWith("_e911") Then
                m_AddTool = New frmAddTool
                m_AddTool.Panel1.Parent = panAddTool
                m_AddTool.Hide()
                m_AddTool.LoadTool()
                m_RoadTool = New frmRoadsTool
                m_RoadTool.Panel1.Parent = panRoadTool
                m_RoadTool.Hide()
                TabControl5.Visible = True
                m_RoadTool.LoadTool()

            End If
            TabControl2.Visible = True
            TabControl2.SelectedIndex = 0
            ' FillListView must run first, because the copy loop below reads ListView1.
            Me.FillListView()
            Dim li As ListViewItem
            For Each li2 As ListViewItem In ListView1.Items
                ' Items with ImageIndex 3 are the ones EnableSelectedTable treats as not yet
                ' enabled, so they are left out of the export list. Each copied item must have at
                ' least ten subitems, because indexes 1 to 9 are read.
                If li2.ImageIndex <> 3 Then

                    Dim itms As ListView.ListViewItemCollection = m_Export.ListView1.Items

                    li = itms.Add(li2.Text)
                    li.ImageIndex = li2.ImageIndex
                    li.SubItems.Add(li2.SubItems(1).Text)
                    li.SubItems.Add(li2.SubItems(2).Text)
                    li.SubItems.Add(li2.SubItems(3).Text)
                    li.SubItems.Add(li2.SubItems(4).Text)
                    li.SubItems.Add(li2.SubItems(5).Text)
                    li.SubItems.Add(li2.SubItems(6).Text)
                    li.SubItems.Add(li2.SubItems(7).Text)
                    li.SubItems.Add(li2.SubItems(8).Text)
                    li.SubItems.Add(li2.SubItems(9).Text)
                    itms = Nothing
                End If
            Next
            butImportWF.Enabled = True
            butSyncWF.Enabled = True
            butPublishLayers.Enabled = True
            mnuTools.Enabled = True
        End If

        ToolStripStatusLabel1.Text = "DB: " & g_DB

    End Sub


    Private Sub m_GPS2GIS_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles m_GPS2GIS.FormClosed
        Try
            m_GPS2GIS.Dispose()
            m_GPS2GIS = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The query text is stored in the selected tab's Tag, so each SQL tab keeps its own statement.
    ''' </summary>
    Private Sub txtSQL_TextChanged(sender As Object, e As EventArgs) Handles txtSQL.TextChanged
        Dim tp As TabPage = TabControl4.SelectedTab
        tp.Tag = txtSQL.Text
    End Sub

    ''' <summary>
    ''' The statement is routed by its leading word, in any case, with no trimming. "SELECT * FROM
    ''' t" goes to RunSelectQuery, while " select ..." with a leading space falls through to
    ''' RunQuery. Every branch uses g_CS.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        txtSQLMsg.Text = ""
        DataGridView3.DataSource = Nothing
        Dim str As String = txtSQL.Text
        If str.ToLower.StartsWith("select") Then
            RunSelectQuery(g_CS, str)
        ElseIf str.ToLower.StartsWith("delete") Then
            RunDeleteQuery(g_CS, str)
        ElseIf str.ToLower.StartsWith("update") Then
            RunUpdateQuery(g_CS, str)
        Else
            RunQuery(g_CS, str)
        End If
    End Sub
    ''' <summary>
    ''' Binds the first table of the result to DataGridView3. blSuppress silences only the status
    ''' message, not the binding.
    ''' </summary>
    Private Sub RunSelectQuery(argCS As String, argSQL As String, Optional ByVal blSuppress As Boolean = False)
        DataGridView3.DataSource = Nothing
        Try
            Dim ds As DataSet = GetODBCDataSet(argCS, argSQL, "tmp")
            If ds IsNot Nothing Then
                DataGridView3.DataSource = ds.Tables(0)
                If Not blSuppress Then txtSQLMsg.Text = "Select; Returned Rows = " & ds.Tables(0).Rows.Count
            Else
                If Not blSuppress Then txtSQLMsg.Text = "Select; Dataset is nothing"
            End If
        Catch ex As Exception
            If Not blSuppress Then txtSQLMsg.Text = "Select; Dataset is nothing; Error: " & ex.Message
        End Try

    End Sub
    ''' <summary>
    ''' Runs the statement through the adapter's DeleteCommand. No row count or error is reported,
    ''' and the connection is always closed in Finally.
    ''' </summary>
    Private Sub RunDeleteQuery(argCS As String, argSQL As String, Optional ByVal blSuppress As Boolean = False)
        Dim da As New OdbcDataAdapter
        Dim olecn As New OdbcConnection(argCS)
        Try
            olecn.Open()
            da.DeleteCommand = olecn.CreateCommand()
            da.DeleteCommand.CommandText = argSQL
            da.DeleteCommand.ExecuteNonQuery()
        Catch ex As Exception
        Finally
            olecn.Close()
            olecn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Records a data-usage row for the current project. Any failure is swallowed, and the query
    ''' runs with messages suppressed.
    ''' </summary>
    Friend Sub SendGsGOUsage()
        Dim str1 As String = "D+DbLPxjJCA="
        str1 = Decrypt(str1, g_EncKey)
        Dim encCS As String = g_GoContainer.ConnectionString
        ' The usage database is reached by rewriting the container's connection string. For WebID
        ' "abc", "Database=abcL" becomes "Database=GsGOUsage"; if that text is absent, the string
        ' is used unchanged.
        encCS = encCS.Replace("Database=" & g_GoContainer.WebID & "L", "Database=GsGOUsage")
        Try

            ' Single quotes in GoUID are doubled. Date.Now is added in the current culture's
            ' default format. GBytes is g_bytes / 1e9, so 2500000000 gives 2.5.
            Dim sql As String = "insert into datausage (GoUID,App,UsageDate,GBytes) values ('" & Replace(g_GoProject.GoUID, "'", "''") & "','AMTools','" & Date.Now() & "'," & (g_bytes / 1000000000) & ")"
            RunQuery(encCS, sql, True)
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' The inner Try reports execution errors, labelled "Update", unless suppressed. The outer Try
    ''' silently swallows failures to open the connection.
    ''' </summary>
    Private Sub RunQuery(argCS As String, argSQL As String, Optional ByVal blSuppress As Boolean = False)
        Dim olecn As New OdbcConnection(argCS)

        Try
            olecn.Open()
            Dim oleCmd As OdbcCommand
            Dim i As Integer
            Try
                oleCmd = New OdbcCommand(argSQL, olecn)
                i = oleCmd.ExecuteNonQuery()

                If Not blSuppress Then
                    txtSQLMsg.Text = "Query; Number of rows affected: " & i

                End If

            Catch ex As Exception
                If Not blSuppress Then
                    txtSQLMsg.Text = "Update; Error: " & ex.Message
                End If
            End Try
            olecn.Close()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The outcome is always written to txtSQLMsg, whatever blSuppress is, and the connection is
    ''' closed and disposed in Finally.
    ''' </summary>
    Private Sub RunUpdateQuery(argCS As String, argSQL As String, Optional ByVal blSuppress As Boolean = False)
        Try
            Dim da As New OdbcDataAdapter
            Dim olecn As New OdbcConnection(argCS)
            Try
                olecn.Open()
                da.UpdateCommand = olecn.CreateCommand()
                da.UpdateCommand.CommandText = argSQL
                Dim i As Integer = da.UpdateCommand.ExecuteNonQuery()
                txtSQLMsg.Text = "Update; Number of rows affected: " & i
            Catch ex As Exception
                txtSQLMsg.Text = "Update; Error: " & ex.Message
            Finally
                olecn.Close()
                olecn.Dispose()
            End Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Acts only on a selected ImageIndex 3 table. If subitem 7 is "false", it makes GsID the
    ''' primary key. If subitem 8 is "false", it adds MUID_G. It then runs CheckMUIDG and refills
    ''' the list.
    ''' </summary>
    Private Sub EnableSelectedTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnableSelectedTableToolStripMenuItem.Click
        Cursor = Cursors.WaitCursor
        Dim str As String
        Dim str2, strPK, strCol As String
        Dim ds As DataSet
        If ListView1.SelectedItems.Count > 0 Then
            If ListView1.SelectedItems.Item(0).ImageIndex = 3 Then
                ' A "]" in the table name is doubled inside the brackets, so "My]Tbl" becomes
                ' "[My]]Tbl]".
                str2 = g_DB & ".dbo.[" & ListView1.SelectedItems.Item(0).Text.Replace("]", "]]") & "]"

                If ListView1.SelectedItems.Item(0).SubItems(7).Text.ToLower = "false" Then
                    strPK = ""
                    strCol = ""
                    ' Looks up the table's existing primary key. It is dropped first because a
                    ' table can hold only one primary key, and PK_<table> is added below.
                    Dim str3 As String = "Select CONSTRAINT_NAME FROM   " & g_DB & ".INFORMATION_SCHEMA.TABLE_CONSTRAINTS WHERE  TABLE_NAME = '" & ListView1.SelectedItems.Item(0).Text.Replace("'", "''") & "' AND TABLE_SCHEMA = 'dbo'  AND CONSTRAINT_TYPE = 'PRIMARY KEY' "
                    ds = GetODBCDataSet(g_CS, str3, ListView1.SelectedItems.Item(0).Text)
                    If ds IsNot Nothing Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            strPK = ds.Tables(0).Rows(0).Item(0)
                            str = "ALTER Table " & g_DB & ".dbo.[" & ListView1.SelectedItems.Item(0).Text.Replace("]", "]]") & "] DROP Constraint [" & strPK.Replace("]", "]]") & "]"
                            RunQuery(g_CS, str, False)
                        End If
                    End If

                    Dim str4 As String = "select  COLUMN_NAME, TABLE_NAME from " & g_DB & ".INFORMATION_SCHEMA.COLUMNS where COLUMNPROPERTY(object_id('" & ListView1.SelectedItems.Item(0).Text.Replace("'", "''") & "'), COLUMN_NAME, 'IsIdentity') = 1 AND TABLE_SCHEMA = 'dbo'  and TABLE_NAME = '" & ListView1.SelectedItems.Item(0).Text.Replace("'", "''") & "'"
                    ' This runs against g_CS with "MASTER" replaced by g_DB, so object_id resolves
                    ' in the target database. The Replace is case-sensitive, so only an exact
                    ' "MASTER" is swapped.
                    ds = GetODBCDataSet(Replace(g_CS, "MASTER", g_DB), str4, ListView1.SelectedItems.Item(0).Text)
                    If ds IsNot Nothing Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            strCol = ds.Tables(0).Rows(0).Item(0)
                            ' An existing identity column is renamed to GsID instead of adding a
                            ' new one, because SQL Server allows only one identity column per
                            ' table. This also keeps the current key values.
                            str = "sp_RENAME '" & ListView1.SelectedItems.Item(0).Text.Replace("'", "''") & "." & strCol.Replace("'", "''") & "' , 'GsID', 'COLUMN'"
                            RunQuery(Replace(g_CS, "MASTER", g_DB), str, True)
                        End If
                    End If

                    ' An empty strCol means no identity column was found, so GsID is added as a
                    ' new identity column.
                    If strCol = "" Then
                        'table does not have gsid so add the field
                        str = "Alter table " & str2 & " ADD GsID Int IDENTITY"
                        RunQuery(g_CS, str, True)
                    End If
                    ' The new key is named PK_ plus the table name, with "]" doubled, and is built
                    ' on GsID.
                    Dim strCT As String = "Alter table " & str2 & " ADD CONSTRAINT [PK_" & ListView1.SelectedItems.Item(0).Text.Replace("]", "]]") & "] PRIMARY KEY(GsID)"
                    RunQuery(g_CS, strCT, True)
                End If
                If ListView1.SelectedItems.Item(0).SubItems(8).Text.ToLower = "false" Then
                    Dim x As New clsSQLTools
                    ' Adds MUID_G as a 50-character string field through clsSQLTools.
                    x.AddField(g_CS, g_DB & ".dbo.[" & ListView1.SelectedItems.Item(0).Text.Replace("]", "]]") & "]", "MUID_G", "string", "50")
                End If
                CheckMUIDG(ListView1.SelectedItems.Item(0).Text)
                FillListView()
            End If
        End If
        Cursor = Cursors.Default
    End Sub



    ''' <summary>
    ''' The selected table's rows are previewed only while butSplitGIS is checked. Any exception,
    ''' including a missing dataset, leaves DataGridView4 empty.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        labelSelectedTable.Text = "Table:"
        Try
            If ListView1.SelectedItems.Count > 0 Then
                labelSelectedTable.Text = "Table: " & ListView1.SelectedItems.Item(0).Text
                DataGridView4.DataSource = Nothing
                If butSplitGIS.Checked Then
                    If ListView1.SelectedItems.Count > 0 Then
                        Dim strSQL As String
                        strSQL = ListView1.SelectedItems.Item(0).Text
                        Dim ds As DataSet
                        If cboConnection.Text = "SQLite Layers" Then
                            ' For SQLite layers the item Name is split on "|": part 4 is the
                            ' connection string and part 1 is the layer name. Double quotes in the
                            ' layer name are doubled for the identifier.
                            Dim s() As String = ListView1.SelectedItems.Item(0).Name.Split("|"c)
                            Dim strCS As String = s(4)
                            Dim strLayer As String = s(1)
                            Dim strDomain As String = s(2)
                            ds = GetSQLite(strCS, "select * from """ & strLayer.Replace("""", """""") & """", "sqlite")
                        ElseIf cboConnection.Text.ToLower = "postgis" Then
                            ' For PostGIS the Tag is split on ":", and part 3 is the key column,
                            ' selected again as GsID. The original key column and "geom" are then
                            ' removed, so each key shows once and geometry is hidden.
                            Dim s() As String = CType(ListView1.SelectedItems.Item(0).Tag, String).Split(":"c)
                            ds = GetODBCDataSet(g_PostGIS, "select " & s(3) & " as GsID, * from """ & ListView1.SelectedItems.Item(0).Name.Replace("""", """""") & """", ListView1.SelectedItems.Item(0).Name)
                            ds.Tables(0).Columns.Remove(s(3))
                            ds.Tables(0).Columns.Remove("geom")
                        Else
                            ' When g_NoLocalSQL is set, ds stays Nothing. The binding below then
                            ' throws, and the Catch leaves the grid cleared.
                            If Not g_NoLocalSQL Then
                                ds = GetODBCDataSet(g_CS, "select * from " & g_DB & ".dbo.[" & strSQL.Replace("]", "]]") & "]", strSQL)
                            End If
                        End If

                        DataGridView4.DataSource = ds.Tables(0)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region


End Class
