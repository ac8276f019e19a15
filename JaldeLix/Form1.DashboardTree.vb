' Builds and filters the dashboard tree and grid of Form1. butRefreshDashboardTree_Click chooses
' RefreshDashboardTree when no field project is loaded and RefreshDashboardTreeField when one is.
' Both reset the grid and the view-filter combos, then fill TreeView2 from the source named in
' cboSource, putting a table, layer or file identifier in each node's Name and a connection string
' or prefix in its Tag. The view toolbar then narrows DataGridView1: cboViewCols fills from the
' grid headers, butAddtoExpression_Click feeds conditions into the shared m_ExpressionBuilder, and
' butViewFilter_Click applies either that builder's where expression or a single
' column/operator/value condition. Other handlers open modal dialogs for workflows, devices and
' pending reports.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "   DECLARATIONS"
    ''' <summary>
    ''' Created on the first "add to expression" click and reused after that; while it exists and
    ''' its where expression is not blank, butViewFilter_Click filters on that expression and
    ''' ignores the single column condition.
    ''' </summary>
    Private WithEvents m_ExpressionBuilder As frmExpressionBuilder

    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents butRefreshLayers As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Its DataSource is set to Nothing on every tree refresh, and FilterGrid/FilterGridWhere
    ''' replace it with a filtered table.
    ''' </summary>
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Each node keeps an identifier in Name and a connection string, "xml" or a prefix in Tag,
    ''' depending on the source it was built from.
    ''' </summary>
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents cboViewCols As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cboViewValues As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cboViewOper As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents butViewFilter As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtCloudMediaID As System.Windows.Forms.TextBox
    Friend WithEvents radDalneRex As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Disabled when the field project's Edit value is "false"; nothing in these handlers enables
    ''' it again.
    ''' </summary>
    Friend WithEvents linkClearCache As System.Windows.Forms.LinkLabel

#End Region

#Region " Ver 3 layer/wf "

    Private Sub butWorkflowWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butWorkflowWizard.Click
        Me.Cursor = Windows.Forms.Cursors.WaitCursor

        Dim lKey As String = ""
        Dim sColumnName As String
        Dim odbcForm As New frmODBC
        Dim dtFields As DataTable = Nothing
        Dim dtUpdates As DataTable = Nothing
        Dim sAdv As String = ""
        Dim flgResult As Boolean
        Dim sMsg As String
        Dim sPrefix As String
        Dim WF As clsWorkFlows
        Dim odbcCon As ODBCConnectionInfo
        Dim sTable As String, sName As String = ""
        Dim nRow As Integer
        Dim sErr As String = ""

        WF = New clsWorkFlows
        ' The container WebID with "L" appended goes to SetSimpleRecoveryModel before the wizard
        ' opens; the clsWorkFlows instance exists only for this call.
        WF.SetSimpleRecoveryModel(g_GoContainer.WebID & "L")
        WF = Nothing

        ' GsGO_CS(False, "60") is the same connection string the workflow tree nodes carry in
        ' their Tag, so the wizard works on that connection.
        odbcCon.CS = GsGO_CS(False, "60")

        Dim frm As New WorkflowWizard
        frm.SetODBC(odbcCon)
        ' ShowDialog blocks, so the wait cursor stays until the wizard closes.
        frm.ShowDialog()
        frm.Dispose()
        frm = Nothing

        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub ManageDevicesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageDevicesToolStripMenuItem.Click
        Try
            ''manage disabled devices
            Dim frm As New frmDevices
            frm.StartPosition = FormStartPosition.CenterParent
            frm.FillDeviceList()
            frm.ShowDialog()
            frm.Dispose()
            frm = Nothing
            ' Lets queued window messages, such as repaints after the dialog closes, run before
            ' the device query.
            Application.DoEvents()
            Dim cnt As Integer = 0
            Dim devices As List(Of GalveRio.GoDeviceEntity) = g_Blob.QueryGoDevices2(g_Blob.GoUser.WebID)
            For Each device As GalveRio.GoDeviceEntity In devices
                ' Any nonzero IsActive counts as active; IsActive values 1, 0 and 2 give cnt = 2.
                If Not device.IsActive = 0 Then cnt += 1
            Next
            g_Blob.GoUser.ActiveConnections = cnt
            g_Blob.GoUser.ActiveConnectionsDate = DateTime.UtcNow
            g_Blob.UpdateGoContainer(g_Blob.GoUser)

        Catch ex As Exception
            ' A failure in the dialog, the query or the update is logged under these fixed labels
            ' and not rethrown, so the stored count can stay at its old value.
            AddGsGOErr("frmDesktop", "butDevices_Click_1", ex.Message)
        End Try
    End Sub

    Private Sub PendingReportsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PendingReportsToolStripMenuItem.Click
        Dim frmReports As New frmReportsPending
        ' SetProjects must supply m_Projects before GetSummary builds the summary the dialog
        ' shows.
        frmReports.SetProjects(m_Projects)
        frmReports.GetSummary()
        frmReports.ShowDialog()
        Dim bRefresh As Boolean = False
        bRefresh = frmReports.FlgRefresh
        frmReports.Dispose()
        frmReports = Nothing

    End Sub

    ''' <summary>
    ''' Field-project variant of RefreshDashboardTree. A workflow table appears only when WFExists
    ''' holds for its name with "lyr" replaced by "wf_", and gc report tables also need WFExists.
    ''' There is no cloud layers case, and the layer and XML branches match only the literal texts
    ''' "xgis layers" and "xxml export".
    ''' </summary>
    Private Sub RefreshDashboardTreeField()
        Dim lLabel, lGroup, lFolder, lFile, lName As String
        Dim nodRoot, nodChild As TreeNode
        Dim dbTableList As List(Of String)

        ' Clearing cboViewCols matters because cboViewCols_DropDown refills it only while it is
        ' empty, so the new grid's columns get listed.
        DataGridView1.DataSource = Nothing
        cboViewCols.Items.Clear()
        cboViewValues.Items.Clear()
        cboViewValues.Text = ""

        TreeView2.Nodes.Clear()
        TreeView2.Sort()

        Select Case cboSource.Text.ToLower
            Case "workflows"
                dbTableList = GetTablesListWF(False)
                For Each tn In dbTableList
                    ' Replace acts on every "lyr" in the name. Table "lyrRoads" checks
                    ' WFExists("wf_Roads") and shows as "Roads".
                    If g_FieldProject.WFExists(tn.Replace("lyr", "wf_")) Then
                        nodRoot = TreeView2.Nodes.Add(tn.Replace("lyr", ""))
                        nodRoot.Name = tn
                        nodRoot.Tag = GsGO_CS(False, "60")

                        ''Dashboard (remove lyr in front and add as tn)
                        lFolder = g_RootWebIDPath
                        ' The amdashboard folder is built from the lLabel that GetFileName returns
                        ' for g_RootWebIDPath.
                        GetFileName(lFolder, lGroup, lLabel)

                        lFolder = lLabel & "amdashboard"
                        If IO.Directory.Exists(lFolder) Then
                            For Each lFile In IO.Directory.GetFiles(lFolder, "*.ini")
                                lName = tn.Replace("lyr", "")
                                GetFileName(lFile, lGroup, lLabel)
                                ' Only ini files whose group begins with the layer name plus "_"
                                ' are attached, compared case-insensitively.
                                If lGroup.ToLower.StartsWith(lName.ToLower & "_") Then
                                    ' Substring keeps the underscore and the original case: group
                                    ' "Roads_Summary" under "Roads" gives child text "_Summary".
                                    nodChild = nodRoot.Nodes.Add(lGroup.Substring(lName.Length))
                                    ' The child's Name holds the full ini file path, not a table
                                    ' name.
                                    nodChild.Name = lFile
                                    nodChild.Tag = GsGO_CS(False, "60")
                                End If
                            Next
                        End If
                    End If
                Next
            Case "xgis layers"
                If cboConnection.Text.ToLower = "sqlite layers" Then
                    For Each i As ListViewItem In ListView1.Items
                        nodRoot = TreeView2.Nodes.Add(i.Text)

                        ' The ListView1 item Name is pipe-delimited and must have at least five
                        ' fields: field 1 becomes the node Name and field 4 the prefix in Tag.
                        Dim Items() As String = i.Name.Split("|")
                        nodRoot.Name = Items(1) 'name 
                        nodRoot.Tag = Items(4) 'prefix
                    Next
                ElseIf cboConnection.Text.ToLower = "postgis" Then
                    For Each i As ListViewItem In ListView1.Items
                        ' PostGIS nodes get the item Name and no Tag.
                        nodRoot = TreeView2.Nodes.Add(i.Text)
                        nodRoot.Name = i.Name
                    Next
                Else
                    dbTableList = GetTablesList(g_DB)
                    For Each tn In dbTableList
                        nodRoot = TreeView2.Nodes.Add(tn)
                        ' Three-part SQL Server name, e.g. g_DB "GIS" and table "Parcels" give
                        ' "GIS.dbo.[Parcels]", with g_CS as the connection.
                        nodRoot.Name = g_DB & ".dbo.[" & tn & "]"
                        nodRoot.Tag = g_CS
                    Next
                End If
            Case "xxml export" '.ListView4
                ' Runs the XML refresh handler directly so ListView4 is current before its items
                ' are copied.
                butRefreshXML_Click(butRefreshXML, New EventArgs)
                For Each i As ListViewItem In ListView4.Items
                    nodRoot = TreeView2.Nodes.Add(i.Text)
                    nodRoot.Name = i.Name
                    nodRoot.Tag = "xml"    'prefix

                Next
            Case "gc reports"
                dbTableList = GetTablesListGIS1(True)
                For Each tn In dbTableList
                    ' StartsWith is case-sensitive here, so only names beginning exactly with
                    ' "gcvw" qualify.
                    If tn.StartsWith("gcvw") Then
                        If g_FieldProject.WFExists(tn) Then  'only use the gcvw that we have a ini file and workflow 
                            nodRoot = TreeView2.Nodes.Add(tn)
                            nodRoot.Name = tn
                            ' The Boolean passed to GsGO_CS follows the list the table came from:
                            ' True for GetTablesListGIS1, False for GetTablesListWF. A name found
                            ' in both lists gets two nodes.
                            nodRoot.Tag = GsGO_CS(True, "60")
                        End If
                    End If
                Next
                dbTableList = GetTablesListWF(True)
                For Each tn In dbTableList
                    If tn.StartsWith("gcvw") Then
                        If g_FieldProject.WFExists(tn) Then  'only use the gcvw that we have a ini file and workflow 
                            nodRoot = TreeView2.Nodes.Add(tn)
                            nodRoot.Name = tn
                            nodRoot.Tag = GsGO_CS(False, "60")
                        End If
                    End If
                Next
        End Select

    End Sub

    ''' <summary>
    ''' Used when no field project is loaded. Every workflow table is listed without the WFExists
    ''' check, and the cloud layers source is also offered.
    ''' </summary>
    Private Sub RefreshDashboardTree()
        Dim lLabel, lGroup, lFolder, lFile, lName As String
        Dim nodRoot, nodChild As TreeNode
        Dim dbTableList As List(Of String)

        DataGridView1.DataSource = Nothing
        cboViewCols.Items.Clear()
        cboViewValues.Items.Clear()
        cboViewValues.Text = ""

        TreeView2.Nodes.Clear()
        TreeView2.Sort()

        Select Case cboSource.Text.ToLower
            Case "workflows"
                dbTableList = GetTablesListWF(False)
                For Each tn In dbTableList
                    nodRoot = TreeView2.Nodes.Add(tn.Replace("lyr", ""))
                    nodRoot.Name = tn
                    nodRoot.Tag = GsGO_CS(False, "60")

                    ''Dashboard (remove lyr in front and add as tn)
                    lFolder = g_RootWebIDPath
                    GetFileName(lFolder, lGroup, lLabel)

                    lFolder = lLabel & "amdashboard"
                    If IO.Directory.Exists(lFolder) Then
                        For Each lFile In IO.Directory.GetFiles(lFolder, "*.ini")
                            lName = tn.Replace("lyr", "")
                            GetFileName(lFile, lGroup, lLabel)
                            If lGroup.ToLower.StartsWith(lName.ToLower & "_") Then
                                ' Replace works on lowercased text, so group "Roads_Summary" under
                                ' "Roads" gives child text "summary", unlike the field variant's
                                ' "_Summary".
                                nodChild = nodRoot.Nodes.Add(lGroup.ToLower.Replace(lName.ToLower & "_", ""))
                                nodChild.Name = lFile
                                nodChild.Tag = GsGO_CS(False, "60")
                            End If
                        Next
                    End If
                Next
            Case "gis layers"
                If cboConnection.Text.ToLower = "sqlite layers" Then
                    For Each i As ListViewItem In ListView1.Items
                        nodRoot = TreeView2.Nodes.Add(i.Text)

                        Dim Items() As String = i.Name.Split("|")
                        nodRoot.Name = Items(1) 'name 
                        nodRoot.Tag = Items(4) 'prefix
                    Next
                ElseIf cboConnection.Text.ToLower = "postgis" Then
                    For Each i As ListViewItem In ListView1.Items
                        nodRoot = TreeView2.Nodes.Add(i.Text)
                        nodRoot.Name = i.Name
                    Next
                Else
                    dbTableList = GetTablesList(g_DB)
                    For Each tn In dbTableList
                        nodRoot = TreeView2.Nodes.Add(tn)
                        nodRoot.Name = g_DB & ".dbo.[" & tn & "]"
                        nodRoot.Tag = g_CS
                    Next
                End If
            Case "xml export" '.ListView4
                butRefreshXML_Click(butRefreshXML, New EventArgs)
                For Each i As ListViewItem In ListView4.Items
                    nodRoot = TreeView2.Nodes.Add(i.Text)
                    nodRoot.Name = i.Name
                    nodRoot.Tag = "xml"    'prefix

                Next

            Case "cloud layers" '.ListView3
                ' Runs the layer refresh handler so ListView3 is filled before its items become
                ' nodes tagged with GsGO_CS(True, "60").
                butRefreshLayers_Click(butRefreshLayers, New EventArgs)
                For Each i As ListViewItem In ListView3.Items
                    nodRoot = TreeView2.Nodes.Add(i.Text)
                    nodRoot.Name = i.Name
                    nodRoot.Tag = GsGO_CS(True, "60")
                Next
            Case "gc reports"
                dbTableList = GetTablesListGIS1(True)
                For Each tn In dbTableList
                    ' gc report tables are added here without the WFExists check that the field
                    ' variant applies.
                    If tn.StartsWith("gcvw") Then
                        nodRoot = TreeView2.Nodes.Add(tn)
                        nodRoot.Name = tn
                        nodRoot.Tag = GsGO_CS(True, "60")
                    End If
                Next
                dbTableList = GetTablesListWF(True)
                For Each tn In dbTableList
                    If tn.StartsWith("gcvw") Then
                        nodRoot = TreeView2.Nodes.Add(tn)
                        nodRoot.Name = tn
                        nodRoot.Tag = GsGO_CS(False, "60")
                    End If
                Next
        End Select

    End Sub

    Private Sub butRefreshDashboardTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshDashboardTree.Click
        ' A non-empty cloud media ID always selects the radDalneRex option.
        If txtCloudMediaID.Text <> "" Then radDalneRex.Checked = True
        If g_FieldProject Is Nothing Then
            Call RefreshDashboardTree()
        Else
            Call RefreshDashboardTreeField()
            ' Compared case-insensitively; any other Edit value leaves the link's Enabled state as
            ' it was.
            If g_FieldProject.Edit.ToLower = "false" Then
                linkClearCache.Enabled = False
            End If
        End If


    End Sub

#End Region

    Private Sub cboViewCols_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboViewCols.DropDown
        ' The combo is taken from sender, while the emptiness check reads cboViewCols; this
        ' handler is wired only to cboViewCols.
        Dim cb As ToolStripComboBox = CType(sender, ToolStripComboBox)
        Dim dg As DataGridView = DataGridView1 'DataGridView


        ' Fills from header texts only while the list is empty, so the column list is built once
        ' after each tree refresh clears it.
        If cboViewCols.Items.Count = 0 Then
            For Each dc As DataGridViewColumn In dg.Columns
                cb.Items.Add(dc.HeaderText)
            Next

        End If

    End Sub

    Private Sub butViewFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butViewFilter.Click
        ' Reset first so that with no column chosen, Tag stays Nothing.
        butViewFilter.Tag = Nothing
        With Me.DataGridView1
            Dim strCol As String = cboViewCols.Text
            Dim strVal As String = cboViewValues.Text
            Dim strOper As String = cboViewOper.Text

            'bind to view
            If strCol = "" Then

            Else
                If Not m_ExpressionBuilder Is Nothing Then
                    If m_ExpressionBuilder.GetWhereExpression.Trim <> "" Then
                        ' A DataView is turned into a table with ToTable, so filtering starts from
                        ' the rows the view currently exposes.
                        If TypeOf .DataSource Is DataView Then
                            ' The grid is rebound to the filtered copy, so the next click filters
                            ' that result and repeated filters narrow it further.
                            FilterGridWhere(CType(.DataSource, DataView).ToTable, DataGridView1, m_ExpressionBuilder.GetWhereExpression)
                        Else
                            FilterGridWhere(CType(.DataSource, DataTable), DataGridView1, m_ExpressionBuilder.GetWhereExpression)
                        End If
                        butViewFilter.Tag = "where " & m_ExpressionBuilder.GetWhereExpression
                    Else
                        If TypeOf .DataSource Is DataView Then
                            FilterGrid(CType(.DataSource, DataView).ToTable, DataGridView1, strCol, strVal, strOper)
                        Else
                            FilterGrid(CType(.DataSource, DataTable), DataGridView1, strCol, strVal, strOper)
                        End If
                        ' Records the applied clause without spaces or quote doubling: column
                        ' Status, operator "=", value Open give "where Status='Open'".
                        butViewFilter.Tag = "where " & strCol & strOper & "'" & strVal & "'"
                    End If
                Else
                    If TypeOf .DataSource Is DataView Then
                        FilterGrid(CType(.DataSource, DataView).ToTable, DataGridView1, strCol, strVal, strOper)
                    Else
                        FilterGrid(CType(.DataSource, DataTable), DataGridView1, strCol, strVal, strOper)
                    End If
                    butViewFilter.Tag = "where " & strCol & strOper & "'" & strVal & "'"
                End If
                With CType(sender, ToolStripButton)
                    ' The toolstrip turns OrangeRed to show a filter is applied; nothing here
                    ' restores its color.
                    .GetCurrentParent.BackColor = Color.OrangeRed
                End With
            End If
        End With
    End Sub

    Private Sub FilterGridWhere(argDT As DataTable, argDG As DataGridView, argWhere As String)
        If argDT Is Nothing Then Exit Sub
        Dim str As String = ""
        Dim dt As DataTable

        ' Clone copies only the schema, so dt starts empty with the same columns.
        dt = argDT.Clone
        ' Select uses DataTable expression syntax and throws on an expression it cannot parse.
        For Each dr1 As DataRow In argDT.Select(argWhere)
            Dim drnew As DataRow = dt.Rows.Add()
            For Each dc As DataColumn In dr1.Table.Columns
                ' Values are copied by Caption, which defaults to ColumnName, so a caption that
                ' differs from the name breaks the copy.
                drnew(dc.Caption) = dr1(dc.Caption)
            Next
        Next
        argDG.DataSource = dt
    End Sub

    ''' <summary>
    ''' "Add to expression": the column, operator and value become one condition of the expression
    ''' builder, which opens with the first one, as the dashboard's does; the view filter then
    ''' filters on all of them.
    ''' </summary>
    Private Sub butAddtoExpression_Click(sender As Object, e As EventArgs) Handles butAddtoExpression.Click
        Dim sCol As String = cboViewCols.Text
        ' Doubling single quotes keeps the value a valid expression literal: O'Neil becomes
        ' 'O''Neil'.
        Dim sVal As String = cboViewValues.Text.Replace("'", "''")
        Dim newExp As String
        Select Case cboViewOper.Text.ToLower
            ' Column Name, operator StartsWith and value Ab give "Name like 'Ab%'".
            Case "startswith" : newExp = sCol & " like '" & sVal & "%'"
            Case "endswith" : newExp = sCol & " like '%" & sVal & "'"
            Case "contains" : newExp = sCol & " like '%" & sVal & "%'"
            ' The value is ignored here; the condition matches null or empty strings.
            Case "is empty" : newExp = "(" & sCol & " is null or " & sCol & " = '')"
            ' Other operators are inserted as typed: Status, "=" and Open give "Status = 'Open'".
            Case Else : newExp = sCol & " " & cboViewOper.Text & " '" & sVal & "'"
        End Select
        ' The builder is created once and shown modeless with this form as owner, so later clicks
        ' add to the same window.
        If m_ExpressionBuilder Is Nothing Then
            m_ExpressionBuilder = New frmExpressionBuilder
            m_ExpressionBuilder.Show(Me)
        End If
        m_ExpressionBuilder.AddExpression(newExp)
    End Sub

End Class
