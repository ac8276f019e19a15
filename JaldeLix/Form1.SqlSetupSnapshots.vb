' Runs admin and data-tool actions from the main form: split-panel previews that load an
' XML-serialized DataSet into a grid, launching the SQL Server setup package to install or
' uninstall an instance, reading and writing a settings table, dropping tables, and exporting
' checked snapshot files as shapefiles. A timer and a BackgroundWorker work together to poll row
' counts. The tick disables the timer and starts the worker. DoWork fills m_DSChanges and
' m_FlgChanges, and RunWorkerCompleted reads both on the UI thread, highlights changed items and
' turns the timer back on. Destructive actions ask for confirmation through a modal frmMessage,
' act only when its Cancel is False, then refresh by calling the list's refresh click handler
' directly.
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds at most one tile-publishing window. It is declared WithEvents so
    ''' m_PublishTiles_FormClosed can dispose it and set it back to Nothing, which lets the next
    ''' menu click build a fresh one.
    ''' </summary>
    Private WithEvents m_PublishTiles As frmAutoPublish

    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents butInstallSQL As System.Windows.Forms.Button
    Friend WithEvents butRefreshSettings As System.Windows.Forms.Button
    Friend WithEvents cbosettings As System.Windows.Forms.ComboBox
    Friend WithEvents txtNewLocalDB As System.Windows.Forms.TextBox
    Friend WithEvents txtAltPwd As System.Windows.Forms.TextBox
    ''' <summary>
    ''' SplitContainer11, DataGridView7, butSplitSS, labelRunningSS and pbar_ss belong to the
    ''' snapshot tab: split toggle, preview grid, status label and export progress.
    ''' </summary>
    Friend WithEvents SplitContainer11 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView7 As System.Windows.Forms.DataGridView
    Friend WithEvents butSplitSS As System.Windows.Forms.ToolStripButton
    Friend WithEvents labelRunningSS As System.Windows.Forms.ToolStripLabel
    Friend WithEvents pbar_ss As System.Windows.Forms.ToolStripProgressBar


    ''' <summary>
    ''' Checked shows Panel2 with the split icon and unchecked collapses it. The same pattern
    ''' repeats for the XML, project and snapshot split buttons.
    ''' </summary>
    Private Sub butSplitGIS_CheckedChanged(sender As Object, e As EventArgs) Handles butSplitGIS.CheckedChanged
        If Me.butSplitGIS.Checked = True Then
            Me.butSplitGIS.Image = My.Resources.window_split_ver
            Me.SplitContainer8.Panel2Collapsed = False

        Else
            Me.butSplitGIS.Image = My.Resources.window
            Me.SplitContainer8.Panel2Collapsed = True


        End If
    End Sub


    Private Sub butSplitXML_CheckedChanged(sender As Object, e As EventArgs) Handles butSplitXML.CheckedChanged
        If Me.butSplitXML.Checked = True Then
            Me.butSplitXML.Image = My.Resources.window_split_ver
            Me.SplitContainer9.Panel2Collapsed = False

        Else
            Me.butSplitXML.Image = My.Resources.window
            Me.SplitContainer9.Panel2Collapsed = True


        End If
    End Sub

    ''' <summary>
    ''' Previews the selected item only while butSplitXML is checked. Turning the split on does not
    ''' load anything; the grid fills on the next selection change.
    ''' </summary>
    Private Sub ListView4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView4.SelectedIndexChanged
        Me.DataGridView5.DataSource = Nothing
        Dim ds As DataSet
        If Me.ListView4.SelectedItems.Count > 0 Then
            Me.DataGridView5.DataSource = Nothing
            If Me.butSplitXML.Checked Then
                If Me.ListView4.SelectedItems.Count > 0 Then
                    ' The item's Name holds the XML file path. ReadSchema makes ReadXml rebuild
                    ' the column types from the inline schema, and only the first table is shown.
                    Dim t As String = Me.ListView4.SelectedItems.Item(0).Name
                    ds = New DataSet
                    ds.ReadXml(t, System.Data.XmlReadMode.ReadSchema)
                    Me.DataGridView5.DataSource = ds.Tables(0)
                End If
            End If
        End If
    End Sub

    Private Sub butSplitXMLProject_CheckedChanged(sender As Object, e As EventArgs) Handles butSplitXMLProject.CheckedChanged
        If Me.butSplitXMLProject.Checked = True Then
            Me.butSplitXMLProject.Image = My.Resources.window_split_ver
            Me.SplitContainer10.Panel2Collapsed = False

        Else
            Me.butSplitXMLProject.Image = My.Resources.window
            Me.SplitContainer10.Panel2Collapsed = True


        End If
    End Sub

    ''' <summary>
    ''' Same preview logic as ListView4, but tied to the project list, butSplitXMLProject and
    ''' DataGridView6.
    ''' </summary>
    Private Sub ListView5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView5.SelectedIndexChanged
        Me.DataGridView6.DataSource = Nothing
        Dim ds As DataSet
        If Me.ListView5.SelectedItems.Count > 0 Then
            Me.DataGridView6.DataSource = Nothing
            If Me.butSplitXMLProject.Checked Then
                If Me.ListView5.SelectedItems.Count > 0 Then
                    Dim t As String = Me.ListView5.SelectedItems.Item(0).Name
                    ds = New DataSet
                    ds.ReadXml(t, System.Data.XmlReadMode.ReadSchema)
                    Me.DataGridView6.DataSource = ds.Tables(0)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the file behind each checked XML item after a Yes in the confirmation dialog, then
    ''' reloads the list through its refresh handler. The wait cursor is reset even when the dialog
    ''' is cancelled.
    ''' </summary>
    Private Sub butDeleteXML_Click(sender As Object, e As EventArgs) Handles butDeleteXML.Click
        Dim f As New frmMessage
        f.label1.Text = "Are you sure you want to delete files?"
        f.Button2.Text = "Yes"
        f.ShowDialog()
        If f.Cancel = False Then

            Me.Cursor = Cursors.WaitCursor

            For Each xitem In Me.ListView4.CheckedItems
                ' The file path comes from the item's Name, not its displayed Text.
                Dim t As String = CType(xitem, ListViewItem).Name

                modJaldeLix.DeleteFile2(t)
            Next
            Me.butRefreshXML_Click(Me.butRefreshXML, New System.EventArgs)
        End If
        f.Dispose()
        f = Nothing

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The button is disabled at once and the form closes at the end whether or not the package
    ''' path exists. Process.Start does not wait for setup to finish.
    ''' </summary>
    Private Sub butInstallSQL_Click(sender As Object, e As EventArgs) Handles butInstallSQL.Click
        Me.butInstallSQL.Enabled = False
        Dim startInfo As New ProcessStartInfo



        If File.Exists(Me.txtSQLPackage.Text) = True Then

            With startInfo
                '                 <Install the SQL Server feature>.exe /qs /ACTION=Install /FEATURES=SQL /INSTANCENAME=MSSQLSERVER /SECURITYMODE=SQL /SAPWD=<SAPassword> /IACCEPTSQLSERVERLICENSETERMS
                .Arguments = "/qs /ACTION=Install /FEATURES=SQL /INSTANCENAME=" & Chr(34) & Replace(Me.txtSQLInstance.Text, Chr(34), "") & Chr(34) & " /SECURITYMODE=SQL /SAPWD=" & Chr(34) & "YOUR_SA_PASSWORD" & Chr(34) & " /IACCEPTSQLSERVERLICENSETERMS"
                .FileName = Me.txtSQLPackage.Text
            End With

            System.Diagnostics.Process.Start(startInfo)


        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both test buttons put the returned status text straight into a textbox for the account in
    ''' modJaldeLix.g_Acct.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Me.TextBox1.Text = modJaldeLix.TestLocalDBConnection(modJaldeLix.g_Acct)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Me.TextBox2.Text = modJaldeLix.TestWFConnection(modJaldeLix.g_Acct)
    End Sub

    ''' <summary>
    ''' Starts the package's uninstall action for the named instance, using the same quote stripping
    ''' as the install. It does nothing when the package file is missing.
    ''' </summary>
    Private Sub butUninstallInstance_Click(sender As Object, e As EventArgs) Handles butUninstallInstance.Click
        Dim startInfo As New ProcessStartInfo

        If File.Exists(Me.txtSQLPackage.Text) = True Then
            With startInfo
                .Arguments = "/ACTION=Uninstall /FEATURES=SQL /INSTANCENAME=" & Chr(34) & Replace(Me.txtSQLInstance.Text, Chr(34), "") & Chr(34)
                .FileName = Me.txtSQLPackage.Text
            End With

            System.Diagnostics.Process.Start(startInfo)
        End If

    End Sub

    ''' <summary>
    ''' Fills the combo with one "name=value" entry per row of the settings table.
    ''' butUpdateSettings_Click later splits these entries again. If the query returns Nothing, the
    ''' combo is left empty.
    ''' </summary>
    Private Sub butRefreshSettings_Click(sender As Object, e As EventArgs) Handles butRefreshSettings.Click
        Me.cbosettings.Items.Clear()
        Dim ds As DataSet = modJaldeLix.GetODBCDataSet(modJaldeLix.g_CS, "select * from gsgosettings.dbo.am_settings", "test")
        If Not ds Is Nothing Then


            For Each row As DataRow In ds.Tables(0).Rows
                Me.cbosettings.Items.Add(row("setting_name").ToString & "=" & row("setting_value").ToString)
            Next
        End If
    End Sub

    Private Sub butUpdateSettings_Click(sender As Object, e As EventArgs) Handles butUpdateSettings.Click
        Dim s As String = Me.cbosettings.Text
        Dim wf As clsWorkFlows


        ' Only an entry with exactly one "=" is saved. For example, "a=b" gives 2 parts and
        ' updates setting a to b, while "a=b=c" gives 3 parts and is ignored. A value containing
        ' "=" therefore cannot be saved here.
        Dim sconfig() As String = s.Split("=")
        If sconfig.Length = 2 Then
            wf = New clsWorkFlows

            wf.UpdateAMSettingsTable(modJaldeLix.g_CS, sconfig(0), sconfig(1))
            ' Reloads the combo so it shows what the table now holds.
            Me.butRefreshSettings_Click(Me.butRefreshSettings, New System.EventArgs)
        End If

    End Sub
    ''' <summary>
    ''' Runs on the worker thread. For each table it compares the source row count with the matching
    ''' WF copy and with the count cached in m_DSChanges. Any difference sets m_FlgChanges for
    ''' RunWorkerCompleted to read.
    ''' </summary>
    Private Sub m_WorkerCheckforChanges_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles m_WorkerCheckforChanges.DoWork
        m_FlgChanges = False
        Dim WF_ds As DataSet
        Dim cnt_ds As DataSet
        Dim f As Boolean
        Dim l_Tlist As List(Of String) = GetTablesListWF(False)
        f = False
        For Each table In l_Tlist
            ' Maps a source table name to its WF copy, so "lyrPoles" becomes "WF_Poles".
            Dim wf_table As String = table.Replace("lyr", "WF_")
            WF_ds = modJaldeLix.GetODBCDataSet(modJaldeLix.GsGO_CS(False, "60"), "Select gsid,muid_g from " & table, "wf")
            cnt_ds = modJaldeLix.GetODBCDataSet(modJaldeLix.g_CS, "select gsid, muid_g from " & modJaldeLix.g_Acct & "_WF.dbo.[" & wf_table & "]", "wf")
            ' If a source query fails, the whole scan stops, so later tables keep their old cached
            ' counts.
            If WF_ds Is Nothing Then Exit Sub
            If Not cnt_ds Is Nothing Then
                If WF_ds.Tables(0).Rows.Count <> cnt_ds.Tables(0).Rows.Count Then
                    m_FlgChanges = True
                End If

            End If

            ' f stays True only if no cached row matches this WF table; a new row is then added
            ' below.
            f = True
            For Each cfrow As DataRow In m_DSChanges.Tables(0).Rows

                If cfrow("wf").ToString.ToLower = wf_table.ToLower Then
                    f = False
                    ' A cached count that differs from the current source count marks a change,
                    ' and the cache is updated so the same difference is not reported on the next
                    ' poll.
                    If cfrow("cnt") <> WF_ds.Tables(0).Rows.Count Then m_FlgChanges = True
                    cfrow("cnt") = WF_ds.Tables(0).Rows.Count

                End If

            Next
            ' A table seen for the first time is only recorded and does not set m_FlgChanges.
            ' AcceptChanges keeps the new row from showing as pending.
            If f = True Then
                Dim nw As DataRow
                nw = m_DSChanges.Tables(0).Rows.Add
                nw("wf") = wf_table
                nw("cnt") = WF_ds.Tables(0).Rows.Count
                nw.AcceptChanges()

            End If

        Next

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. It shows or hides the change label, turns the polling
    ''' timer back on, and colours red each ListView2 item whose third column differs from its
    ''' cached count. It matches items to cached rows by the first column, ignoring case.
    ''' </summary>
    Private Sub m_WorkerCheckforChanges_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_WorkerCheckforChanges.RunWorkerCompleted
        Me.labelWFChanges.Visible = False
        If m_FlgChanges = True Then
            Me.labelWFChanges.Visible = True

        End If

        m_TimerCheckforChanges.Enabled = True
        For Each litem As ListViewItem In Me.ListView2.Items
            For Each cfrow As DataRow In m_DSChanges.Tables(0).Rows

                If cfrow(0).ToString.ToLower = litem.Text.ToString.ToLower Then
                    If cfrow(1) <> litem.SubItems(2).Text Then
                        litem.BackColor = Color.Red
                    End If

                End If

            Next
        Next

    End Sub

    Private Sub m_TimerCheckforChanges_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_TimerCheckforChanges.Tick
        Try
            ' The timer is turned off before the worker starts, so ticks cannot pile up during a
            ' slow scan; RunWorkerCompleted turns it back on.
            m_TimerCheckforChanges.Enabled = False

            ' RunWorkerAsync throws if the worker is still running, so a busy worker makes this
            ' tick return without starting a new scan.
            If m_WorkerCheckforChanges.IsBusy Then
                Debug.WriteLine("busy")

                Exit Sub
            End If

            m_WorkerCheckforChanges.RunWorkerAsync()

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Creates a database named in txtNewLocalDB and reports success or failure in a modal message.
    ''' </summary>
    Private Sub butCreateNewLocalDB_Click(sender As Object, e As EventArgs) Handles butCreateNewLocalDB.Click
        Dim wf As New clsWorkFlows
        Dim msg As String
        If wf.CreateLocalDatabase(Me.txtNewLocalDB.Text) = True Then

            msg = "Database Created..."
        Else
            msg = "Database Creation Failed...'"

        End If
        wf = Nothing
        Dim f As New frmMessage
        f.label1.Text = msg
        f.ShowDialog()
        f.Dispose()

        f = Nothing

    End Sub

    ''' <summary>
    ''' Reuses the open window if there is one. A new window has its first tab removed three times,
    ''' which drops its first three pages and leaves the fourth onward for publishing tiles.
    ''' </summary>
    Private Sub PublishMapTilesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PublishMapTilesToolStripMenuItem.Click
        If Me.m_PublishTiles Is Nothing Then
            Me.m_PublishTiles = New frmAutoPublish


            Me.m_PublishTiles.TabControl1.TabPages.RemoveAt(0)
            Me.m_PublishTiles.TabControl1.TabPages.RemoveAt(0)
            Me.m_PublishTiles.TabControl1.TabPages.RemoveAt(0)
        End If

        Me.m_PublishTiles.Show()

    End Sub


    ''' <summary>
    ''' Disposal errors are ignored. The field is always cleared so the next menu click creates a
    ''' new window.
    ''' </summary>
    Private Sub m_PublishTiles_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_PublishTiles.FormClosed
        Try
            Me.m_PublishTiles.Dispose()
        Catch ex As Exception

        End Try

        Me.m_PublishTiles = Nothing


    End Sub
    ''' <summary>
    ''' Opens the Computer Management console from the Windows system folder. Any launch error is
    ''' ignored.
    ''' </summary>
    Private Sub butComManagementConsole_Click(sender As Object, e As EventArgs) Handles butComManagementConsole.Click
        Dim fpath As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
        Try
            Process.Start(fpath + "\compmgmt.msc")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stores the alternate password in the current user's registry through VB's SaveSetting. An
    ''' empty box saves an empty value; any other text is saved encrypted with modJaldeLix.Encrypt.
    ''' </summary>
    Private Sub butSaveAltPwd_Click(sender As Object, e As EventArgs) Handles butSaveAltPwd.Click
        If Me.txtAltPwd.Text = "" Then
            SaveSetting("DalneRex GO", "AM Tools", "Alternate", "")

        Else
            SaveSetting("DalneRex GO", "AM Tools", "Alternate", modJaldeLix.Encrypt(Me.txtAltPwd.Text, "ENCRYPTION_KEY_PLACEHOLDER"))


        End If


    End Sub

    ''' <summary>
    ''' Refuses to run if any checked layer is a gcvw* source, then after confirmation drops each
    ''' checked table by its displayed Text and reloads the layer list.
    ''' </summary>
    Private Sub DeleteCheckedTablesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteCheckedTablesToolStripMenuItem.Click
        If HasGCVWChecked(Me.ListView3) = True Then
            ShowFormMessage("gcvw* Data Sources are not supported. Uncheck and try again.")
            Exit Sub
        End If
        Dim f As New frmMessage
        f.label1.Text = "Are you sure you want to delete checked tables?"
        f.ShowDialog()
        If f.Cancel = False Then

            Me.Cursor = Cursors.WaitCursor

            Dim ss As New clsSQLTools
            For Each xitem In Me.ListView3.CheckedItems

                ss.DropTable(GsGO_CS(True, "60"), CType(xitem, ListViewItem).Text)
            Next
            Me.Cursor = Cursors.Default

            Me.butRefreshLayers_Click(Me.butRefreshLayers, New System.EventArgs)
        End If
        f.Dispose()
        f = Nothing

    End Sub

    Private Sub butSplitSS_CheckedChanged(sender As Object, e As EventArgs) Handles butSplitSS.CheckedChanged
        If Me.butSplitSS.Checked = True Then
            Me.butSplitSS.Image = My.Resources.window_split_ver
            Me.SplitContainer11.Panel2Collapsed = False

        Else
            Me.butSplitSS.Image = My.Resources.window
            Me.SplitContainer11.Panel2Collapsed = True


        End If
    End Sub


    ''' <summary>
    ''' DoEvents lets the "Running..." label repaint before FillListViewSS blocks the UI thread. The
    ''' grid is cleared first so it does not show a stale snapshot.
    ''' </summary>
    Private Sub butRefreshSS_Click(sender As Object, e As EventArgs) Handles butRefreshSS.Click
        Me.labelRunningSS.Visible = True
        Me.labelRunningSS.Text = "Running..."
        Me.labelRunningSS.ForeColor = Color.Red
        My.Application.DoEvents()
        Me.DataGridView7.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        FillListViewSS()
        Me.labelRunningSS.Visible = True
        Me.labelRunningSS.Text = "Complete..."
        Me.labelRunningSS.ForeColor = Color.Green
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Exports each checked snapshot file to a shapefile in a new dated folder. A layer that fails
    ''' is collected and reported at the end instead of stopping the loop.
    ''' </summary>
    Private Sub butExportShpSS_Click(sender As Object, e As EventArgs) Handles butExportShpSS.Click

        Me.labelRunning.Visible = False

        If Me.ListView6.CheckedItems.Count = 0 Then Exit Sub
        Dim ds As DataSet
        Dim ds2 As DataSet
        Dim sqltools As New clsSQLTools
        Me.pbar_ss.Visible = True

        Dim cidx As Integer = 0
        Dim failedLayers As New List(Of String)
        Dim exportfolder As String = ""
        Dim expstamp As String

        modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go\Export")
        modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go\Export\ShapeFiles")


        ' The stamp is year-month-day-millisecond with no zero padding, so two exports within the
        ' same day can collide only if the millisecond part matches.
        expstamp = Date.Now.Year.ToString & "-" & Date.Now.Month.ToString & "-" & Date.Now.Day.ToString & "-" & Date.Now.Millisecond.ToString

        ' If a folder with this stamp already exists, a counter is appended until the name is
        ' free. The export folder always uses the latest stamp.
        If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go\Export\ShapeFiles\exp-" & expstamp) = True Then
            Dim n As Integer = 1
            ' For example, if exp-<stamp> and exp-<stamp>-1 already exist, n ends at 2 and the
            ' folder becomes exp-<stamp>-2.
            Do While System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go\Export\ShapeFiles\exp-" & expstamp & "-" & n.ToString)
                n += 1
            Loop
            expstamp = expstamp & "-" & n.ToString
            modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go\Export\ShapeFiles\exp-" & expstamp)
        Else
            modJaldeLix.CreateFolder(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go\Export\ShapeFiles\exp-" & expstamp)
        End If
        exportfolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\DalneRex Go\Export\ShapeFiles\exp-" & expstamp

        ' Coordinate conversion is chosen in this dialog. Cancelling skips the export, but the
        ' folder above has already been created.
        Dim xForm As New frmExportSettings
        xForm.ShowDialog()
        If xForm.Cancel = False Then
            Me.Cursor = Cursors.WaitCursor
            For Each xitem In Me.ListView6.CheckedItems
                ds = New DataSet
                ' The same file is read twice, into ds and ds2, giving two separate DataSets. Both
                ' are passed to ExportShapeFiles2.
                ds.ReadXml(CType(xitem, ListViewItem).Name, XmlReadMode.ReadSchema)

                If Not ds Is Nothing Then

                    ds2 = New DataSet
                    ds2.ReadXml(CType(xitem, ListViewItem).Name, XmlReadMode.ReadSchema)
                    Try
                        'Remove GIS fields.
                        Try
                            'Backwards compatible
                            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "xlong") Then
                                ' The same GIS and flag columns are removed from both copies. An
                                ' error here is ignored so the export still runs.
                                ds.Tables(0).Columns.Remove("xlong")
                            End If
                            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "geo") Then
                                ds.Tables(0).Columns.Remove("geo")
                            End If
                            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "ylat") Then
                                ds.Tables(0).Columns.Remove("ylat")
                            End If

                            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "flagdelete") Then
                                ds.Tables(0).Columns.Remove("flagdelete")
                            End If

                            If modJaldeLix.DataTableColumnExists(ds2.Tables(0), "xlong") Then
                                ds2.Tables(0).Columns.Remove("xlong")
                            End If
                            If modJaldeLix.DataTableColumnExists(ds2.Tables(0), "geo") Then
                                ds2.Tables(0).Columns.Remove("geo")
                            End If
                            If modJaldeLix.DataTableColumnExists(ds2.Tables(0), "ylat") Then
                                ds2.Tables(0).Columns.Remove("ylat")
                            End If

                            If modJaldeLix.DataTableColumnExists(ds2.Tables(0), "flagdelete") Then
                                ds2.Tables(0).Columns.Remove("flagdelete")
                            End If


                        Catch ex As Exception

                        End Try

                        Debug.WriteLine(ds.Tables(0).Rows.Count)
                        Dim Flg_SrcSR As Boolean = False

                        ' Any layer type other than "point" drops its rows that have a null
                        ' geometry.
                        If CType(xitem, ListViewItem).SubItems.Item(1).Text.ToLower <> "point" Then
                            Dim dnm As New List(Of String)
                            For Each row As DataRow In ds.Tables(0).Rows

                                ' The muid_g keys are collected first, because removing rows while
                                ' looping over the same Rows collection would break the
                                ' enumeration.
                                If IsDBNull(row("geometry")) Then
                                    dnm.Add(CType(row("muid_g"), String))
                                End If

                            Next
                            ' For each collected key, only the first row whose muid_g matches
                            ' (ignoring case) is removed before moving to the next key.
                            For Each drec In dnm
                                For Each row As DataRow In ds.Tables(0).Rows
                                    If row("muid_g").ToString.ToLower = drec.ToLower Then
                                        ds.Tables(0).Rows.Remove(row)
                                        ds.AcceptChanges()
                                        Exit For

                                    End If
                                Next
                            Next

                        Else

                            ' Point layers are converted only when the dialog's checkbox is set,
                            ' the second datum option is selected and the table has an enginetype
                            ' column.
                            If xForm.CheckBox1.Checked = True Then
                                If xForm.ComboBox1.SelectedIndex = 1 Then 'WGS84 to NAD83

                                    If DataTableColumnExists(ds.Tables(0), "enginetype") = True Then
                                        ' DX, DY and DShift are added to both copies, but values
                                        ' are written only into ds rows.
                                        ds.Tables(0).Columns.Add("DX", GetType(Double))
                                        ds.Tables(0).Columns.Add("DY", GetType(Double))
                                        ds.Tables(0).Columns.Add("DShift", GetType(Double))
                                        ds2.Tables(0).Columns.Add("DX", GetType(Double))
                                        ds2.Tables(0).Columns.Add("DY", GetType(Double))
                                        ds2.Tables(0).Columns.Add("DShift", GetType(Double))

                                        For Each drow As DataRow In ds.Tables(0).Rows
                                            Dim x1, y1 As Double
                                            Dim x2 As modJaldeLix.PNT2D
                                            x1 = CType(drow("x1"), Double)
                                            y1 = CType(drow("y1"), Double)
                                            drow("dx") = 0
                                            drow("dy") = 0
                                            drow("dshift") = 0
                                            ' Only rows whose engine type is "sbas" are converted;
                                            ' every other row keeps its coordinates with zero
                                            ' shift values.
                                            If drow("enginetype").ToString.ToLower = "sbas" Then
                                                x2.X = x1
                                                x2.Y = y1
                                                Dim sh, dx, dy As Double
                                                Dim xpnt As modJaldeLix.PNT2D = WGS84toNAD83(x2, dx, dy, sh)

                                                Try
                                                    ' dx and dy are stored multiplied by 1,000,000, so
                                                    ' 0.0000025 is saved as 2.5. A write error leaves
                                                    ' the row's earlier values in place.
                                                    drow("dx") = dx * 1000000
                                                    drow("dy") = dy * 1000000
                                                    drow("dshift") = sh
                                                    drow("x1") = xpnt.X
                                                    drow("y1") = xpnt.Y
                                                Catch ex As Exception

                                                End Try

                                            End If
                                        Next

                                    End If


                                End If


                            End If


                        End If
                        ds.Tables(0).AcceptChanges()
                        ' Spaces in the layer name become underscores for the file name. Flg_SrcSR
                        ' is never changed in this method, so it is always passed as False.
                        ExportShapeFiles2(ds, ds2, Replace(CType(xitem, ListViewItem).Text, " ", "_"), CType(xitem, ListViewItem).SubItems.Item(1).Text.ToLower, exportfolder, expstamp, Flg_SrcSR)
                    Catch ex As Exception
                        failedLayers.Add(CType(xitem, ListViewItem).Text)
                    End Try


                End If

                cidx += 1
                ' For example, with 3 checked items the second pass sets 100*2/3, which CInt
                ' rounds to 67. DoEvents lets the bar repaint during the loop.
                Me.pbar_ss.Value = CInt(100 * cidx / Me.ListView6.CheckedItems.Count)
                Application.DoEvents()

            Next
            Me.Cursor = Cursors.Default

            ' If any layer failed, the complete-export message is not shown, even when other
            ' layers succeeded.
            If failedLayers.Count > 0 Then
                ShowFormMessage("These layers could not be exported: " & String.Join(", ", failedLayers))
            Else
                ShowExportComplete(exportfolder, "")
            End If
        End If
        xForm.Dispose()
        xForm = Nothing

    End Sub
End Class
