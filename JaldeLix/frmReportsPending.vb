' Lists a project's cloud-stored reports and geo snaps, and lets the user view, back up and
' delete, save, export and sync them, all through the shared g_Blob store. SetProjects must run
' before GetSummary, which builds a project/form tree from report headers. Selecting a tree node
' fills DataGridView1 through GetProjectReports or GetFormReports and records m_CurrentProject.
' The open, delete, save and XML-export handlers then use that value for blob lookups and output
' folders. The snap side is separate: RefreshSnapList fills DataGridView2 from the global
' g_GoProject, and that table feeds CSV export, MDB sync, media viewing, editing and deletion.
Imports JaldeLix.GalveRio
Imports System.Data.Odbc
Imports System.IO
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Text
Imports System.Security.Permissions
Public Class frmReportsPending
    ''' <summary>
    ''' Projects that GetSummary walks. It is set only through SetProjects, and GetSummary reads it
    ''' without a null check, so SetProjects must be called first.
    ''' </summary>
    Private m_Projects As List(Of GoProjectEntity)

    ''' <summary>
    ''' Keeps the caller's list reference, so later changes the caller makes to that list show up on
    ''' the next GetSummary.
    ''' </summary>
    Friend Sub SetProjects(ByVal argProjects As List(Of GoProjectEntity))
        m_Projects = argProjects
    End Sub
    ''' <summary>
    ''' Builds a three-level tree that TreeView1_AfterSelect depends on. Level 0 holds one node per
    ''' project, keyed by GoProjectID. Level 1 holds one node per distinct FormID found in that
    ''' project's report headers. Level 2 holds info nodes. Nodes are only added and never cleared
    ''' here, so a second call adds the projects again.
    ''' </summary>
    Friend Sub GetSummary()
        ' Display name for a newly created form node. It is reset to "<Unknown>" before each
        ' lookup, so a form missing from the project's form list keeps that text.
        Dim strNA As String = ""
        ' The image keys "project", "form", "info" and "check" used below must exist in
        ' ImageList1.
        TreeView1.ImageList = ImageList1
        For Each itm As GoProjectEntity In m_Projects
            ' Form definitions are fetched once per project and reused for every header's name
            ' lookup.
            Dim lstPForms As List(Of GoPFormEntity) = g_Blob.QueryGoPForms(itm.GoProjectID)
            Dim nd As TreeNode = TreeView1.Nodes.Add(itm.GoProjectID, itm.GoProjectID & "->" & itm.Description)
            nd.SelectedImageKey = "check"
            nd.ImageKey = "project"
            nd.Expand()
            Dim lstReports As List(Of GoReportHeaderEntity) = g_Blob.QueryGoReportHeaders(itm.GoProjectID)
            For Each jtm As GoReportHeaderEntity In lstReports
                ' Passing False limits the search to this project's direct children, so the same
                ' FormID under another project gets its own node.
                Dim arrNode() As TreeNode = nd.Nodes.Find(jtm.FormID, False)
                If arrNode.Length = 0 Then
                    strNA = "<Unknown>"
                    Dim foundform As GoPFormEntity = Nothing
                    ' Exit For makes the first form with a matching FormID supply the name.
                    For Each frmitm As GoPFormEntity In lstPForms
                        If frmitm.FormID = jtm.FormID Then
                            strNA = frmitm.FormName
                            foundform = frmitm
                            Exit For
                        End If
                    Next
                    Dim ndx As TreeNode = nd.Nodes.Add(jtm.FormID, strNA)
                    ndx.SelectedImageKey = "check"
                    ndx.ImageKey = "form"
                    ' The count node must be the first child, because the Else branch updates
                    ' Nodes(0). Its Tag holds the running count and its text is rebuilt from that
                    ' count. For example, a third header for the same form turns Tag 2 into the
                    ' text "Count = 3" and Tag 3.
                    Dim cntr As TreeNode = ndx.Nodes.Add("Count = 1")
                    cntr.Tag = 1
                    cntr.SelectedImageKey = "info"
                    cntr.ImageKey = "info"
                    cntr = ndx.Nodes.Add("FormID = " & jtm.FormID)
                    cntr.SelectedImageKey = "info"
                    cntr.ImageKey = "info"
                    ' Workflow and description nodes are added only for forms found in the list,
                    ' so unknown forms show just the count and the FormID.
                    If foundform IsNot Nothing Then
                        cntr = ndx.Nodes.Add("WorkflowID = " & foundform.WorkflowID)
                        cntr.SelectedImageKey = "info"
                        cntr.ImageKey = "info"
                        cntr = ndx.Nodes.Add(foundform.FormDescription)
                        cntr.SelectedImageKey = "info"
                        cntr.ImageKey = "info"
                    End If
                Else
                    ' The form node already exists, so only its count is raised.
                    Dim ndx As TreeNode = arrNode(0)
                    ndx.Nodes(0).Text = "Count = " & (CInt(ndx.Nodes(0).Tag) + 1).ToString
                    ndx.Nodes(0).Tag = CInt(ndx.Nodes(0).Tag) + 1
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Fills DataGridView1 with every report of the project, one row each. Lookups such as
    ''' dr("formid") find "FormID" because DataRow column names match without regard to case. Any
    ''' exception leaves the grid empty, since AfterSelect has already cleared it.
    ''' </summary>
    Private Sub GetProjectReports(ByVal argProjectID As String)
        Try
            Dim ds As New DataSet
            Dim dt As DataTable = ds.Tables.Add("reports")
            dt.Columns.Add("ReportDateUTC", GetType(DateTime))
            dt.Columns.Add("FormID", GetType(String))
            dt.Columns.Add("FormName", GetType(String))
            dt.Columns.Add("ReportID", GetType(String))
            dt.Columns.Add("CloudDate", GetType(DateTime))
            dt.Columns.Add("DeviceID", GetType(String))
            dt.Columns.Add("xml", GetType(String))

            ' Both lists come from g_Blob on every call, and nothing is cached between selections.
            Dim lstReportsTest As List(Of GoReportEntity) = g_Blob.QueryGoReports(argProjectID)
            Dim lstPForms As List(Of GoPFormEntity) = g_Blob.QueryGoPForms(argProjectID)
            For Each itm As GoReportEntity In lstReportsTest
                Dim dr As DataRow = dt.Rows.Add
                dr("formid") = itm.FormID
                dr("formname") = "<Unknown>"
                ' There is no Exit For here, so when several forms share a FormID, the last one's
                ' name is kept.
                For Each irm As GoPFormEntity In lstPForms
                    If irm.FormID = itm.FormID Then dr("formname") = irm.FormName
                Next
                dr("reportid") = itm.ReportID
                ' The blob timestamp is stored as is. GetFormReports converts it to local time
                ' instead.
                dr("clouddate") = itm.Timestamp
                dr("deviceid") = itm.DeviceID
                ' ReportXML is stored URL-encoded. Percent escapes are turned back into characters
                ' using the windows-1252 code page.
                dr("xml") = System.Web.HttpUtility.UrlDecode(itm.ReportXML, System.Text.Encoding.GetEncoding("windows-1252"))
                Dim st As New StringReader(dr("xml"))
                Dim tmpds As New DataSet
                ' As in GetFormReports, a report that fails to parse only leaves its own
                ' ReportDateUTC empty.
                Try
                    tmpds.ReadXml(st)
                    Dim t As New GoXMLHandler
                    Dim testzone As String = t.GetXMLValue2(tmpds.Tables(0), "lastupdated")
                    ' The lastupdated value goes into the DateTime column only when IsDate accepts
                    ' it. Otherwise ReportDateUTC stays DBNull.
                    If IsDate(testzone) Then dr("reportdateutc") = testzone
                Catch ex As Exception
                End Try
            Next
            DataGridView1.DataSource = Nothing
            DataGridView1.DataSource = dt
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the same table as GetProjectReports, but keeps only the reports whose FormID equals
    ''' argFormID. All of the project's reports are still fetched and then filtered in memory.
    ''' </summary>
    Private Sub GetFormReports(ByVal argProjectID As String, ByVal argFormID As String)
        Try
            Dim ds As New DataSet
            Dim dt As DataTable = ds.Tables.Add("reports")
            dt.Columns.Add("ReportDateUTC", GetType(DateTime))
            dt.Columns.Add("FormID", GetType(String))
            dt.Columns.Add("FormName", GetType(String))
            dt.Columns.Add("ReportID", GetType(String))
            dt.Columns.Add("CloudDate", GetType(DateTime))
            dt.Columns.Add("DeviceID", GetType(String))
            dt.Columns.Add("xml", GetType(String))
            Dim lstReportsTest As List(Of GoReportEntity) = g_Blob.QueryGoReports(argProjectID)
            Dim lstPForms As List(Of GoPFormEntity) = g_Blob.QueryGoPForms(argProjectID)
            For Each itm As GoReportEntity In lstReportsTest
                If itm.FormID = argFormID Then
                    Dim dr As DataRow = dt.Rows.Add
                    dr("formid") = itm.FormID
                    dr("formname") = "<Unknown>"
                    For Each irm As GoPFormEntity In lstPForms
                        If irm.FormID = itm.FormID Then dr("formname") = irm.FormName
                    Next
                    dr("reportid") = itm.ReportID
                    ' The cloud timestamp is converted to local time for this form view.
                    dr("clouddate") = itm.Timestamp.ToLocalTime
                    dr("deviceid") = itm.DeviceID
                    dr("xml") = System.Web.HttpUtility.UrlDecode(itm.ReportXML, System.Text.Encoding.GetEncoding("windows-1252"))
                    Dim st As New StringReader(dr("xml"))
                    Dim tmpds As New DataSet
                    Try
                        tmpds.ReadXml(st)
                        Dim t As New GoXMLHandler
                        Dim testzone As String = t.GetXMLValue2(tmpds.Tables(0), "lastupdated")
                        If IsDate(testzone) Then dr("reportdateutc") = testzone
                    Catch ex As Exception
                    End Try
                End If
            Next
            DataGridView1.DataSource = Nothing
            DataGridView1.DataSource = dt
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Level 0 shows all reports of a project and level 1 shows one form's reports. A level-2 info
    ''' node leaves the grid empty and m_CurrentProject blank, so the report buttons then work with
    ''' an empty project ID. Node.Name carries the GoProjectID or FormID key set in GetSummary.
    ''' m_CurrentProjectName is not reset for info nodes.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        DataGridView1.DataSource = Nothing
        m_CurrentProject = ""
        If e.Node.Level < 2 Then
            If e.Node.Level = 0 Then
                GetProjectReports(e.Node.Name)
                m_CurrentProject = e.Node.Name
                m_CurrentProjectName = e.Node.Text
            Else
                GetFormReports(e.Node.Parent.Name, e.Node.Name)
                m_CurrentProject = e.Node.Parent.Name
                m_CurrentProjectName = e.Node.Parent.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the current report row in frmReport with its editing buttons hidden. The row's XML is
    ''' written with its schema to a fixed _temp\tmp.xml under g_RootData, overwriting the previous
    ''' file. The form definition is matched by FormID and handed over through the row's Tag.
    ''' </summary>
    Private Sub butOpenReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOpenReport.Click
        Dim dg As DataGridViewRow = DataGridView1.CurrentRow
        If dg Is Nothing Then Exit Sub
        Dim sin As New StringReader(dg.Cells("xml").Value)
        Dim tmpds As New DataSet
        tmpds.ReadXml(sin)
        Dim strPath As String = CheckforSlash(g_RootData) & "_temp\tmp.xml"
        tmpds.WriteXml(strPath, XmlWriteMode.WriteSchema)
        Dim ay As New GoXMLHandler
        ' Forms for the global project's WebID are written out first, then the form list is read
        ' with the same empty argument.
        ay.WriteAllFormstoXML(g_GoProject.WebID, "")
        Dim lstForms As List(Of GoXMLHandler.objForm) = ay.GetListofForms("")
        For Each itm As GoXMLHandler.objForm In lstForms
            ' If no form ID matches, the row's Tag keeps whatever it already held, which is
            ' Nothing on a row that was never opened.
            If itm.ID = dg.Cells("formid").Value Then dg.Tag = itm.GoForm
        Next
        Dim frm As New frmReport
        With frm
            .GetForms()
            .OpenExistingReport(dg.Tag, strPath, m_CurrentProject)
            .butSave.Visible = False
            .butScript.Visible = False
            .Text = "View Report"
            .butNewReport.Visible = False
            .butClear.Visible = False
            .Panel2.Visible = False
            .StartPosition = FormStartPosition.CenterParent
            ' The dialog is modal, so the temporary file and the row Tag are not reused until it
            ' closes, and Dispose runs only after that.
            .ShowDialog()
            .Dispose()
        End With
        frm = Nothing
    End Sub
    ''' <summary>
    ''' Shows frmMessage modally. When argYesNo is True, Button2 becomes "Yes" and Button1 "No". The
    ''' result is True unless frmMessage set Cancel, so callers showing a plain notice simply ignore
    ''' it.
    ''' </summary>
    Private Function ShowMessageGo(ByVal argYesNo As Boolean, ByVal argMsg As String) As Boolean
        Dim frm As New frmMessage
        Dim ret As Boolean = False
        frm.label1.Text = argMsg
        If argYesNo Then
            frm.Button2.Text = "Yes"
            frm.Button1.Text = "No"
        End If
        frm.ShowDialog()
        If frm.Cancel Then
            ret = False
        Else
            ret = True
        End If
        frm.Dispose()
        frm = Nothing
        Return ret
    End Function
    ''' <summary>
    ''' Backs up each selected report to disk and then deletes it from blob storage. bolSilent is
    ''' fixed at False, so every prompt is shown. Both confirmations come before the empty-selection
    ''' check, so a user can confirm twice and then see "Nothing Selected".
    ''' </summary>
    Private Sub butDeleteReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteReport.Click
        Dim bolSilent As Boolean = False
        Dim SelCnt As Integer = 0
        Try
            Dim bolProceed As Boolean = False
            Dim strmsg As String = "Are you sure you want to proceed with Backup and Delete? "
            strmsg &= vbCrLf
            strmsg &= "Selected reports will be backed up to ...\" & g_GoProject.GoProjectID & "\ReportBackup"
            strmsg &= " before being permanently deleted from cloud storage"
            If Not bolSilent Then
                ' Declining the first prompt shows "Cancelled". Declining the second leaves
                ' bolProceed False with no further message.
                If ShowMessageGo(True, strmsg) Then
                    If ShowMessageGo(True, "Are you sure????") Then
                        bolProceed = True
                    End If
                Else
                    ShowMessageGo(False, "Cancelled")
                    bolProceed = False
                End If
            Else
                bolProceed = True
            End If
            Dim dg As DataGridView = Nothing
            dg = DataGridView1
            If dg.SelectedRows.Count = 0 Then
                If Not bolSilent Then ShowMessageGo(False, "Nothing Selected")
                bolProceed = False
            End If

            Dim bolCompleted As Boolean = False
            Dim RepName As String = ""
            Dim DeletedCnt As Integer = 0
            SelCnt = 0
            ' And evaluates both sides, which is harmless here because dg is always DataGridView1.
            If dg IsNot Nothing And bolProceed = True Then
                SelCnt = dg.SelectedRows.Count
                Dim strPath As String = CheckforSlash(g_RootWebIDPath) & "ReportBackup"
                CreateFolder(strPath)
                ' If the backup folder cannot be created, no row is processed. DeletedCnt then
                ' stays 0 against a nonzero SelCnt, and the failure message is shown.
                If System.IO.Directory.Exists(strPath) Then
                    For Each itm As DataGridViewRow In dg.Rows
                        If itm.Selected Then
                            ' The backup name is built from FormName, formid and reportid. The
                            ' angle brackets are removed first, so "<Unknown>-F1-R9.goreport.xml"
                            ' becomes "Unknown-F1-R9.goreport.xml". ToFileName then swaps any
                            ' other invalid characters for underscores.
                            RepName = itm.Cells("FormName").Value & "-" & itm.Cells("formid").Value & "-" & itm.Cells("reportid").Value & ".goreport.xml"
                            RepName = RepName.Replace("<", "")
                            RepName = RepName.Replace(">", "")
                            RepName = ToFileName(RepName)
                            ' The blob entity is looked up under m_CurrentProject, so a blank
                            ' project from an info-node selection gives a lookup with an empty
                            ' project.
                            Dim ro As GoReportEntity = g_Blob.QueryGoReport(m_CurrentProject, itm.Cells("reportid").Value)
                            Try
                                ' The backup is written from the grid's already decoded XML, not
                                ' from the entity just fetched.
                                Dim sin As New StringReader(itm.Cells("xml").Value)
                                Dim tmpds As New DataSet
                                tmpds.ReadXml(sin)
                                tmpds.WriteXml(strPath & "\" & RepName, XmlWriteMode.WriteSchema)
                                ' A report is deleted only after its backup file exists and its
                                ' entity was found. Only a True result from DeleteGoReport is
                                ' counted.
                                If System.IO.File.Exists(strPath & "\" & RepName) Then
                                    If ro IsNot Nothing Then
                                        If g_Blob.DeleteGoReport(ro) Then
                                            DeletedCnt += 1
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                                ' After a failed backup the user may delete anyway. On this path
                                ' the count is raised without looking at DeleteGoReport's return
                                ' value.
                                If ShowMessageGo(True, "Backup process failed. Do you want to delete anyway?") Then
                                    g_Blob.DeleteGoReport(ro)
                                    DeletedCnt += 1
                                End If
                            End Try

                        End If
                    Next
                End If

                ' DeletedCnt goes up once for each report actually deleted, and success needs it to
                ' equal the number of selected rows. For example, three selected and two deleted
                ' reports a failure and leaves the list unrefreshed.
                If DeletedCnt = SelCnt Then bolCompleted = True
                If bolCompleted = False Then
                    If Not bolSilent Then ShowMessageGo(False, "Backup and delete process failed.")
                Else
                    ' After full success, the view for the selected tree node is reloaded so the
                    ' deleted rows disappear.
                    Dim nd As TreeNode = TreeView1.SelectedNode
                    If nd.Level < 2 Then
                        If nd.Level = 0 Then
                            GetProjectReports(nd.Name)
                        Else
                            GetFormReports(nd.Parent.Name, nd.Name)
                        End If
                    End If
                    If Not bolSilent Then
                        ShowMessageGo(False, "Backup and delete process was successfully completed.")
                    End If
                End If
            End If
        Catch ex As Exception
            ' Errors outside the per-row Try stop the loop and are shown with their message.
            ShowMessageGo(False, "Error in backup and delete " & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Project ID from the last tree selection, and blank while an info node is selected. It drives
    ''' the report lookups, the SavedReports folder and the XML export folder.
    ''' </summary>
    Private m_CurrentProject As String = ""
    ''' <summary>
    ''' Text of the selected project node, in the form "ID-&gt;Description", shown in the XML export
    ''' prompt.
    ''' </summary>
    Private m_CurrentProjectName As String = ""
    ''' <summary>
    ''' Hidden media-monitor form whose Panel1 is shown inside panMedia on this form.
    ''' </summary>
    Private WithEvents m_frmMonitor As frmMediaMonitor
    ''' <summary>
    ''' Set by butExportXML_Click when a layer is written for the global project, and read through
    ''' FlgRefresh.
    ''' </summary>
    Private m_FlgRefresh As Boolean = False
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_frmMonitor = New frmMediaMonitor
        ' Moving Panel1 into panMedia shows the monitor's contents here while its own form stays
        ' hidden.
        m_frmMonitor.Panel1.Parent = panMedia

        m_frmMonitor.Hide()
        ' The status bar shows the global g_GoProject, which the snap list uses, not the tree
        ' selection.
        StatusLabelCurrentProject.Text = "Current Project: " & g_GoProject.GoProjectID & "->" & g_GoProject.Description
        Try
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Panel1 goes back to the monitor form before Close and Dispose. Without that, disposing this
    ''' form would also dispose the borrowed panel through panMedia.
    ''' </summary>
    Private Sub frmReportsPending_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If m_frmMonitor IsNot Nothing Then
            m_frmMonitor.Panel1.Parent = m_frmMonitor
            m_frmMonitor.Close()
            m_frmMonitor.Dispose()
            m_frmMonitor = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the snap table from the global project's posts and lines and binds it to
    ''' DataGridView2. On any error the grid keeps its previous contents.
    ''' </summary>
    Friend Sub RefreshSnapList()
        Cursor = Cursors.WaitCursor
        Try
            Dim ds As New DataSet
            Dim dt As DataTable = ds.Tables.Add("snap")
            dt.Columns.Add("SnapDate", GetType(DateTime))
            dt.Columns.Add("HasMedia", GetType(Boolean))
            dt.Columns.Add("SnapType", GetType(String))
            dt.Columns.Add("Sender", GetType(String))
            dt.Columns.Add("Subject", GetType(String))
            dt.Columns.Add("Message", GetType(String))
            dt.Columns.Add("Address", GetType(String))
            dt.Columns.Add("City", GetType(String))
            dt.Columns.Add("State", GetType(String))
            dt.Columns.Add("ZipCode", GetType(String))
            dt.Columns.Add("County", GetType(String))
            dt.Columns.Add("Country", GetType(String))
            dt.Columns.Add("MUID_G", GetType(String))
            dt.Columns.Add("Latitude", GetType(Double))
            dt.Columns.Add("Longitude", GetType(Double))
            Dim strPath As String = CheckforSlash(g_RootMediaMapFolder)
            ' Posts become "point" rows and lines become "polyline" rows, with the same columns,
            ' so both can share one grid and export.
            Dim lstPosts As List(Of GoPostEntity) = g_Blob.QueryGoPosts(g_GoProject.GoProjectID)
            For Each itm As GoPostEntity In lstPosts
                Dim dr As DataRow = dt.Rows.Add
                dr("snapdate") = itm.MessageDate
                dr("muid_g") = itm.MessageID
                ' Each item costs one blob listing under the prefix "lm/" plus its MessageID, and
                ' a non-empty listing marks the row HasMedia.
                Dim lstMedia As List(Of String) = g_Blob.QueryBlobsList("lm/" & itm.MessageID)
                If lstMedia.Count > 0 Then dr("hasmedia") = True Else dr("hasmedia") = False
                dr("snaptype") = "point"
                dr("sender") = itm.SenderName
                dr("subject") = itm.Subject
                dr("message") = itm.Message
                dr("address") = itm.Address
                dr("city") = itm.City
                dr("state") = itm.State
                dr("zipcode") = itm.ZipCode
                dr("county") = itm.County
                dr("country") = itm.Country
                dr("latitude") = itm.Latitude
                dr("longitude") = itm.Longitude
            Next
            Dim lstLines As List(Of GoLineEntity) = g_Blob.QueryGoLines(g_GoProject.GoProjectID)
            For Each itm As GoLineEntity In lstLines
                Dim dr As DataRow = dt.Rows.Add
                dr("snapdate") = itm.MessageDate
                dr("muid_g") = itm.MessageID
                Dim lstMedia As List(Of String) = g_Blob.QueryBlobsList("lm/" & itm.MessageID)
                If lstMedia.Count > 0 Then dr("hasmedia") = True Else dr("hasmedia") = False
                dr("snaptype") = "polyline"
                dr("sender") = itm.SenderName
                dr("subject") = itm.Subject
                dr("message") = itm.Message
                dr("address") = itm.Address
                dr("city") = itm.City
                dr("state") = itm.State
                dr("zipcode") = itm.ZipCode
                dr("county") = itm.County
                dr("country") = itm.Country
                dr("latitude") = itm.Latitude
                dr("longitude") = itm.Longitude
            Next

            DataGridView2.DataSource = Nothing
            DataGridView2.DataSource = dt
            ' Sorting by column 0, SnapDate, in descending order puts the newest snaps first,
            ' interleaving posts and lines by date.
            DataGridView2.Sort(DataGridView2.Columns(0), ListSortDirection.Descending)
        Catch ex As Exception

        End Try
        ' This sits after the Catch, so the cursor returns to default even when loading fails.
        Cursor = Cursors.Default
    End Sub


    Private Sub butRefreshList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshList.Click
        RefreshSnapList()
    End Sub

    ''' <summary>
    ''' Writes argDT as CSV to argPath\argNm.csv, with ".csv" appended here, so callers pass the
    ''' name without an extension. Declining the overwrite prompt exits without writing.
    ''' </summary>
    Friend Sub ExportCSV(ByVal argPath As String, ByVal argNm As String, ByVal argDT As DataTable, Optional ByVal ShowMsg As Boolean = True)
        Try

            Dim bolExists As Boolean = False
            Dim str As String = ""
            bolExists = File.Exists(argPath & "\" & argNm & ".csv")
            If bolExists Then
                If ShowMessageGo(True, "Output file already exists. Do you want to overwrite?") Then
                    bolExists = False
                Else
                    Exit Sub
                End If
            End If
            If Not bolExists Then
                Dim sb As New StringBuilder
                Dim dt As DataTable = argDT
                For Each col As DataColumn In dt.Columns
                    ' Captions starting with m_arc or geometry, in any case, are skipped. The row
                    ' loop applies the same test, so header and values stay aligned.
                    If Not col.Caption.ToLower.StartsWith("m_arc") Then
                        If Not col.Caption.ToLower.StartsWith("geometry") Then
                            str = col.Caption & ","
                            sb = sb.Append(str)
                        End If
                    End If
                Next
                ' Only the trailing comma is turned into CRLF. If every column is filtered out,
                ' the builder is empty, this Replace throws, and the Catch shows the error.
                sb.Replace(",", vbCrLf, sb.Length - 1, 1)
                Dim lngcnt As Integer = 0
                For Each ro As DataRow In dt.Rows
                    lngcnt += 1
                    For I As Integer = 0 To dt.Columns.Count - 1
                        str = ""
                        If Not dt.Columns(I).Caption.ToLower.StartsWith("m_arc") Then
                            If Not dt.Columns(I).Caption.ToLower.StartsWith("geometry") Then
                                ' Object-typed columns and DBNull values are both written as an
                                ' empty quoted field, "".
                                If Not dt.Columns(I).DataType Is GetType(System.Object) Then
                                    If Not IsDBNull(ro(I)) Then
                                        ' Every value is quoted and inner quotes are doubled, so
                                        ' He said "hi" is written as "He said ""hi""",.
                                        str = """" & ro(I).ToString.Replace("""", """""") & ""","
                                        sb = sb.Append(str)
                                    Else
                                        str = """" & "" & ""","
                                        sb = sb.Append(str)
                                    End If
                                Else
                                    str = """" & "" & ""","
                                    sb = sb.Append(str)
                                End If
                            End If
                        End If
                    Next
                    ' Each row ends with a comma, so replacing that last character ends the row.
                    sb.Replace(",", vbCrLf, sb.Length - 1, 1)
                Next
                If Not bolExists Then
                    ' Encoding.UTF8 keeps non-ASCII characters intact.
                    My.Computer.FileSystem.WriteAllText(argPath & "\" & argNm & ".csv", sb.ToString, False, System.Text.Encoding.UTF8)
                    If ShowMsg Then ShowMessageGo(False, "File exported." & vbCrLf & argPath & "\" & argNm & ".csv")
                End If
            End If
        Catch ex As Exception
            ShowMessageGo(False, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the path of a per-project Access database in a fixed folder under the user's
    ''' Documents, creating the folders as needed.
    ''' </summary>
    Private Function DeploySnapMDB(ByVal argName As String) As String
        Try
            Dim Mdbpath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            Mdbpath &= "\DalneRex Go"
            CreateFolder(Mdbpath)
            Mdbpath &= "\GeoSnap"
            CreateFolder(Mdbpath)
            Mdbpath &= "\" & argName
            ' An existing database is kept as it is. The blank template from the application's
            ' GeoSnap folder is copied only when the file is missing.
            If Not File.Exists(Mdbpath) Then
                System.IO.File.Copy(Application.StartupPath & "\GeoSnap\geosnap.mdb.blank", Mdbpath, True)
                Return Mdbpath
            Else
                Return Mdbpath
            End If
        Catch ex As Exception

        End Try
        ' Any error returns "". File.Exists("") is False, so butSyncMdb_Click then reports that it
        ' cannot find the MDB.
        Return ""
    End Function

    Private Sub butExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExport.Click
        Try
            Dim saveFileDialog1 As New SaveFileDialog()
            saveFileDialog1.DefaultExt = ".csv"
            saveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If Not saveFileDialog1.ShowDialog() = DialogResult.Cancel Then
                Dim filesavename As String = saveFileDialog1.FileName
                ' ExportCSV appends ".csv" itself, so any case of the extension is removed first.
                ' For example, "snaps.CSV" becomes "snaps" and is written as "snaps.csv".
                If filesavename.ToLower.EndsWith(".csv") Then filesavename = filesavename.Substring(0, filesavename.Length - 4)
                Dim p As String = ""
                Dim f As String = ""
                ' GetFileName splits the chosen name into file part f and folder part p, which
                ' ExportCSV joins again with a backslash.
                GetFileName(filesavename, f, p)
                If p.Length > 3 Then p.TrimEnd("\")
                ' The export uses the DataTable that RefreshSnapList bound to DataGridView2.
                ExportCSV(p, f, DataGridView2.DataSource, True)
            End If
            saveFileDialog1.Dispose()
            saveFileDialog1 = Nothing
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the file with its associated program through the shell, ignoring any failure.
    ''' </summary>
    Private Sub LaunchFile(ByVal argFile As String)
        Try
            Dim psi As System.Diagnostics.ProcessStartInfo = _
            New System.Diagnostics.ProcessStartInfo()
            psi.UseShellExecute = True
            psi.FileName = argFile
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub butViewMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butViewMedia.Click
        Dim dg As DataGridViewRow = DataGridView2.CurrentRow
        If dg Is Nothing Then Exit Sub
        Dim strPath As String = CheckforSlash(g_RootMediaMapFolder)

        Dim frm As New frmShowMedia
        ' Media are looked up by the muid_g value of the current snap row.
        frm.GetMediaFiles(dg.Cells("muid_g").Value)
        frm.ShowDialog()

        For Each itm As String In frm.m_AddList
        Next
        frm.Dispose()
        frm = Nothing

    End Sub
    ''' <summary>
    ''' Deletes the current snap without a confirmation prompt. When QueryGoPost finds nothing for
    ''' that muid_g in the global project, nothing is deleted and the list is not refreshed.
    ''' </summary>
    Private Sub butDeleteMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteMedia.Click
        Try

            If DataGridView2.CurrentRow IsNot Nothing Then
                ' Lets pending UI messages run before the blocking blob calls.
                Application.DoEvents()
                Dim muid As String = DataGridView2.CurrentRow.Cells("muid_g").Value
                Dim obj As GoPostEntity = g_Blob.QueryGoPost(g_GoProject.GoProjectID, muid)
                If obj IsNot Nothing Then
                    g_Blob.DeleteGoPost(obj)
                    RefreshSnapList()
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Makes the geosnap table in the Access file match argDT by muid_g. Rows missing from argDT
    ''' are deleted and rows new in argDT are inserted. For example, a database holding A and B with
    ''' a grid of B and C loses A and gains C, while B is left as it was.
    ''' </summary>
    Private Sub SyncMDB(ByVal argPth As String, ByVal argDT As DataTable)
        Dim strfile As String = ""
        Dim strpath As String = ""
        GetFileName(argPth, strfile, strpath)
        strpath = strpath
        Try
            ' The folder goes into DEFAULTDIR and the file name into DBQ, both split out by
            ' GetFileName.
            Dim cnstr As String = "DRIVER={Microsoft Access Driver (*.mdb)};DEFAULTDIR=" & strpath & ";DBQ=" & strfile & ";"
            Dim da As New OdbcDataAdapter("select * from geosnap", New OdbcConnection(cnstr))
            Dim ds As New DataSet
            da.Fill(ds, "geosnap")
            ' The command builder supplies the INSERT that Update uses. The bracket quoting copes
            ' with column names that contain spaces or reserved words.
            Dim cb As New OdbcCommandBuilder(da)
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"
            Dim found As Boolean = False
            Dim lst As New List(Of String)
            Dim remlst As New List(Of String)
            For Each ro As DataRow In argDT.Rows
                lst.Add(ro("muid_g"))
            Next
            For Each ro As DataRow In ds.Tables(0).Rows
                If lst.IndexOf(ro("muid_g")) < 0 Then
                    remlst.Add(ro("muid_g"))
                End If
            Next
            ' Each delete runs over its own connection. The deleted rows stay Unchanged in ds, so
            ' the later Update does not touch them again.
            For Each str As String In remlst
                DeleteODBCTable(cnstr, "geosnap", "delete from geosnap where muid_g=?", str)
            Next
            lst.Clear()
            ' The list is rebuilt from the database rows, so only muid_g values absent from the
            ' database produce new rows.
            For Each ro As DataRow In ds.Tables(0).Rows
                lst.Add(ro("muid_g"))
            Next
            For Each ro As DataRow In argDT.Rows
                If lst.IndexOf(ro("muid_g")) < 0 Then
                    Dim newrow As DataRow = ds.Tables(0).Rows.Add()
                    For Each col As DataColumn In ds.Tables(0).Columns
                        Select Case col.Caption.ToLower
                            ' The id column is never copied from the grid.
                            Case "id"
                            Case Else
                                ' A database column with no matching grid column throws on lookup,
                                ' and only that column is skipped.
                                Try
                                    If Not IsDBNull(ro(col.Caption)) Then
                                        newrow(col.Caption) = ro(col.Caption)
                                    End If
                                Catch ex As Exception
                                End Try
                        End Select
                    Next
                End If
            Next
            ' Update sends only the added rows as inserts. Rows present on both sides are not
            ' updated with the grid's values.
            da.Update(ds, "geosnap")
            ShowMessageGo(False, "Sync MDB Complete")
        Catch ex As Exception
            ShowMessageGo(False, "Error in sync mdb: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs one command on its own connection and returns False on any exception or True otherwise.
    ''' The connection is disposed on both paths.
    ''' </summary>
    Private Function DeleteODBCTable(ByVal argConnString As String, ByVal argTable As String, ByVal argCommand As String, Optional ByVal argValue As String = Nothing) As Boolean
        Dim da As New OdbcDataAdapter
        Dim cn As New OdbcConnection(argConnString)
        Try
            cn.Open()
            da.DeleteCommand = cn.CreateCommand
            da.DeleteCommand.CommandText = argCommand
            ' ODBC binds parameters by position to the ? markers, so the name given here does not
            ' matter, and the single value fills the single marker.
            If argValue IsNot Nothing Then da.DeleteCommand.Parameters.AddWithValue("muid_g", argValue)
            da.DeleteCommand.ExecuteNonQuery()
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            cn.Dispose()
            Return False
        End Try
        Return True
    End Function
    Private Sub butSyncMdb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSyncMdb.Click
        Try
            ' The file name carries the project ID and description of the global project, matching
            ' the snap list's source.
            Dim mdbpth As String = DeploySnapMDB("GeoSnap-" & g_GoProject.GoProjectID & "-" & g_GoProject.Description & ".mdb")
            If File.Exists(mdbpth) Then
                SyncMDB(mdbpth, DataGridView2.DataSource)
            Else
                ShowMessageGo(False, "Can't find MDB." & vbCrLf & mdbpth)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click
        Dim dg As DataGridViewRow
        dg = DataGridView2.CurrentRow
        If dg Is Nothing Then Exit Sub
        Dim frm As New frmPostMessage
        ' The post is fetched fresh from blob storage by muid_g, and the editor opens only if it
        ' is found.
        Dim snap As GoPostEntity = g_Blob.QueryGoPost(g_GoProject.GoProjectID, dg.Cells("muid_g").Value)
        If snap IsNot Nothing Then
            frm.EditPost = snap
            frm.ShowDialog()
            If frm.Cancel = False Then

            End If
            frm.Dispose()
            frm = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Replaces each character that is invalid in a file name with an underscore, and returns ""
    ''' for Nothing. For example, "a/b:c" becomes "a_b_c".
    ''' </summary>
    Private Function ToFileName(ByVal argName As String) As String
        If argName Is Nothing Then Return ""
        Dim sb As New StringBuilder(argName)
        For Each c As Char In Path.GetInvalidFileNameChars()
            sb.Replace(c, "_"c)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Writes every row of DataGridView1, not only the selected ones, into a SavedReports folder
    ''' for m_CurrentProject. Rows whose XML fails to parse are skipped silently.
    ''' </summary>
    Private Sub butSaveReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveReports.Click
        Dim strPath As String = CheckforSlash(g_RootData) & "GsGo\" & g_GoProject.GoUID & "\" & m_CurrentProject & "\SavedReports"
        CreateFolder(strPath)
        Try
            Dim dt As DataTable = DataGridView1.DataSource
            For Each itm In dt.Rows
                Dim sin As New StringReader(itm("xml"))
                Dim tmpds As New DataSet
                Try
                    tmpds.ReadXml(sin)
                    ' The name is not stripped of angle brackets here, so "<Unknown>" becomes
                    ' "_Unknown_".
                    tmpds.WriteXml(strPath & "\" & ToFileName(itm("formname") & "-" & itm("reportid") & ".goreport.xml"), XmlWriteMode.WriteSchema)
                Catch ex As Exception
                End Try
                tmpds = Nothing
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns the selected reports into one point layer file. Three passes over the selected rows
    ''' build dtse, a table with one column per report field and one row per report. Pass one
    ''' collects the form fields that precede the reportid field in all selected reports. Pass two
    ''' adds reportid and the fields after it, taken only from the first selected report. Pass three
    ''' fills the values. There is no outer Try, so an error outside the inner blocks reaches the
    ''' click handler.
    ''' </summary>
    Private Sub butExportXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExportXML.Click
        Dim bolSilent As Boolean = False
        Dim SelCnt As Integer
        Dim bolProceed As Boolean = False
        Dim strmsg As String = "Export XML to project - " & m_CurrentProjectName
        strmsg &= vbCrLf
        strmsg &= DataGridView1.SelectedRows.Count.ToString & " Selected reports will be exported "
        strmsg &= vbCrLf & "Do you want to continue?"
        If Not bolSilent Then
            If ShowMessageGo(True, strmsg) Then
                bolProceed = True
            Else
                bolProceed = False
            End If
        Else
            bolProceed = True
        End If
        If bolProceed = False Then Exit Sub
        Dim bolPrompt As Boolean = False
        Dim RepName As String = ""
        Dim FailCnt As Integer = 0
        SelCnt = 0
        Dim nm As String
        Dim dg As DataGridView
        dg = DataGridView1
        Dim dsgse As New DataSet
        Dim dtse As DataTable = dsgse.Tables.Add
        SelCnt = dg.SelectedRows.Count
        Dim strPath As String = CheckforSlash(g_RootWebIDPath) & "ReportBackup"
        CreateFolder(strPath)
        ' The export runs only when the ReportBackup folder exists or could be created, although
        ' nothing is written to it here.
        If System.IO.Directory.Exists(strPath) Then
            ' Pass one. nm ends up holding the form name of the last selected row and is later
            ' used to name the layer.
            For Each itm As DataGridViewRow In dg.Rows
                If itm.Selected Then
                    nm = itm.Cells("formname").Value
                    RepName = itm.Cells("FormName").Value & "-" & itm.Cells("formid").Value & ".goreport.xml"
                    RepName = RepName.Replace("<", "")
                    RepName = RepName.Replace(">", "")
                    Dim ro As GoReportEntity = g_Blob.QueryGoReport(m_CurrentProject, itm.Cells("reportid").Value)
                    Try
                        Dim xm As New GoXMLHandler
                        ' Reports are re-read from blob storage, not taken from the grid.
                        ro.ReportXML = System.Web.HttpUtility.UrlDecode(ro.ReportXML, System.Text.Encoding.GetEncoding("windows-1252"))
                        Dim str As String = ro.ReportXML
                        Try
                            ' XML 1.0 forbids the character Chr(31), so it is removed before
                            ' ReadXml.
                            str = str.Replace(Chr(31), "")
                            ro.ReportXML = str
                        Catch ex As Exception
                        End Try
                        Dim sin As New StringReader(ro.ReportXML)
                        Dim tmpds As New DataSet
                        tmpds.ReadXml(sin)
                        ' Each row of table 0 is one field: column 0 holds the name, the third
                        ' column marks group rows, and the "value" column holds the data.
                        For Each rox As DataRow In tmpds.Tables(0).Rows
                            If rox(0).ToString.ToLower = "reportid" Then Exit For
                            If Not rox(2).ToString.ToLower = "group" Then
                                If Not DataTableColumnExists(dtse, rox(0)) Then
                                    dtse.Columns.Add(rox(0))
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
            Next

            ' Pass two. It reads only the first selected report, from its reportid field onward.
            For Each itm As DataGridViewRow In dg.Rows
                If itm.Selected Then
                    RepName = itm.Cells("FormName").Value & "-" & itm.Cells("formid").Value & ".goreport.xml"
                    RepName = RepName.Replace("<", "")
                    RepName = RepName.Replace(">", "")
                    Dim ro As GoReportEntity = g_Blob.QueryGoReport(m_CurrentProject, itm.Cells("reportid").Value)
                    Try
                        Dim xm As New GoXMLHandler
                        ro.ReportXML = System.Web.HttpUtility.UrlDecode(ro.ReportXML, System.Text.Encoding.GetEncoding("windows-1252"))
                        Dim str As String = ro.ReportXML
                        Try
                            str = str.Replace(Chr(31), "")
                            ro.ReportXML = str
                        Catch ex As Exception
                        End Try
                        Dim sin As New StringReader(ro.ReportXML)
                        Dim tmpds As New DataSet
                        tmpds.ReadXml(sin)
                        Dim bolstart As Boolean = False
                        For Each rox As DataRow In tmpds.Tables(0).Rows
                            If rox(0).ToString.ToLower = "reportid" Then bolstart = True
                            If bolstart Then
                                If rox(2).ToString.ToLower = "group" Then Continue For
                                If Not DataTableColumnExists(dtse, rox(0)) Then
                                    dtse.Columns.Add(rox(0))
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                    ' This exit sits inside the Selected test, so it stops after the first
                    ' selected row.
                    Exit For

                End If
            Next

            ' Pass three. Each selected report adds one row, and any field without a matching
            ' column is dropped.
            For Each itm As DataGridViewRow In dg.Rows
                If itm.Selected Then
                    Dim drn As DataRow = dtse.Rows.Add
                    RepName = itm.Cells("FormName").Value & "-" & itm.Cells("formid").Value & ".goreport.xml"
                    RepName = RepName.Replace("<", "")
                    RepName = RepName.Replace(">", "")
                    Dim ro As GoReportEntity = g_Blob.QueryGoReport(m_CurrentProject, itm.Cells("reportid").Value)
                    Try
                        Dim xm As New GoXMLHandler
                        ro.ReportXML = System.Web.HttpUtility.UrlDecode(ro.ReportXML, System.Text.Encoding.GetEncoding("windows-1252"))
                        Dim str As String = ro.ReportXML
                        Try
                            str = str.Replace(Chr(31), "")
                            ro.ReportXML = str
                        Catch ex As Exception
                        End Try
                        Dim sin As New StringReader(ro.ReportXML)
                        Dim tmpds As New DataSet
                        tmpds.ReadXml(sin)
                        Dim bolstart As Boolean = True
                        For Each rox As DataRow In tmpds.Tables(0).Rows
                            If bolstart Then
                                If Not rox(2).ToString.ToLower = "group" Then
                                    If DataTableColumnExists(dtse, rox(0)) Then
                                        drn.Item(rox(0)) = rox("value").ToString
                                    End If
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try
                End If
            Next

            ' Only the columns before the first "reportid" column, which are the pass-one form
            ' fields, are handed to the layer builder.
            Dim ColMap As New List(Of String)
            For Each col As DataColumn In dtse.Columns
                If col.Caption.ToLower = "reportid" Then Exit For
                ColMap.Add(col.Caption)
            Next
            Dim ColMapArr(ColMap.Count - 1) As String
            For I = 0 To ColMap.Count - 1
                ColMapArr(I) = ColMap.Item(I)
            Next
            ' Table 0 of the result receives the feature rows and table 1 the single layer row.
            Dim dsex As DataSet = BuildGseXMLDataset(ColMapArr)
            Dim drex As DataRow
            Dim flg As Boolean = False
            ' The extremes start far out of range, so the first point sets both the minimum and
            ' the maximum.
            Dim minX As Double = 99999999999
            Dim maxX As Double = -999999999999
            Dim minY As Double = 99999999999
            Dim maxY As Double = -999999999999
            For Each dr As DataRow In dtse.Rows
                Dim drx As DataRow = dsex.Tables(0).Rows.Add
                For Each col As DataColumn In dsex.Tables(0).Columns
                    If DataTableColumnExists(dtse, col.Caption) Then
                        drx(col.Caption) = dr(col.Caption).ToString
                    Else
                        Select Case col.Caption.ToLower
                            Case "muid_g"
                                ' The report ID becomes the feature's muid_g.
                                drx("muid_g") = dr("reportid")
                            Case "m_arc", "m_arctype"
                                drx(col.Caption) = ""
                            Case "x1"
                                ' Position comes from dtse's longitude and latitude columns, so
                                ' those fields must be present in the reports. Each feature's own
                                ' extent is the point itself.
                                drx("x1") = dr("longitude")
                                drx("minx") = dr("longitude")
                                drx("maxx") = dr("longitude")
                                ' For example, longitudes -80.1 and -79.9 leave minX at -80.1 and
                                ' maxX at -79.9.
                                If drx("x1") > maxX Then maxX = drx("x1")
                                If drx("x1") < minX Then minX = drx("x1")
                            Case "y1"
                                drx("y1") = dr("latitude")
                                drx("miny") = dr("latitude")
                                drx("maxy") = dr("latitude")
                                If drx("y1") > maxY Then maxY = drx("y1")
                                If drx("y1") < minY Then minY = drx("y1")
                            Case "geometrytype"
                                drx("geometrytype") = "point"
                            Case "gslength", "gsarea"
                                drx("gslength") = 0
                                drx("gsarea") = 0
                            Case "flgreview"
                                drx("flgreview") = 0
                        End Select
                    End If
                Next

                ' The layer row is created on the first feature only. If no report is selected, no
                ' layer row exists.
                If drex Is Nothing Then drex = dsex.Tables(1).Rows.Add 'adding the row for the layer

                drex("searchprompt") = ""
                drex("description") = ""
                drex("projection") = "wgs1984"
                drex("minimumzoom") = 2
                drex("maximumzoom") = 23
                drex("allowclientexport") = 1
                drex("Maxdrawfeatures") = 500
                drex("sdate") = DateTime.Now
                drex("geometrytype") = "point"
                drex("geometry") = ""

                drex("connectionstring") = ""
                drex("table") = ""
                drex("xsourcefield") = ""
                drex("ysourcefield") = ""
                drex("allowodbcedit") = 0
                drex("allowxmledit") = 0
                drex("relates") = ""
                drex("filter") = ""
                drex("group") = ""
                drex("workflowid") = ""
                drex("autopublish") = 0


                ' These fields are rewritten on every pass, so after the loop the layer holds the
                ' extent of all the points.
                drex("minx") = minX
                drex("maxx") = maxX
                drex("miny") = minY
                drex("maxy") = maxY
            Next
            dsex.AcceptChanges()
            Dim pth As String = g_RootWebIDPath
            Dim pth2 As String
            Dim pth3 As String
            GetFileName(pth, pth2, pth3)
            ' The folder part of g_RootWebIDPath, as returned by GetFileName, is joined to the
            ' selected project ID.
            pth = pth3 & m_CurrentProject
            CreateFolder(pth)
            Dim fil As String = ""
            Dim lay As String = ""

            ' The name is the form name, then the feature count, then a yyyyMMddHHmmss local time
            ' stamp. For example, "Inspection-3-" is followed by 14 digits and ".gse.xml".
            lay = ToFileName(nm) & "-" & dsex.Tables(0).Rows.Count.ToString & "-" & DateTime.Now.Year.ToString & Format(DateTime.Now.Month, "00") & Format(DateTime.Now.Day, "00") & Format(DateTime.Now.Hour, "00") & Format(DateTime.Now.Minute, "00") & Format(DateTime.Now.Second, "00") & ".gse.xml"
            ' Only pth is created here. The GeoSearchLayers subfolder (made when the project is
            ' chosen) must already exist or WriteXml throws.
            fil = CheckforSlash(pth) & "GeoSearchLayers\" & lay
            dsex.WriteXml(fil, System.Data.XmlWriteMode.WriteSchema)
            Dim msg As String = "Export Successful with " & dsex.Tables(0).Rows.Count.ToString & " rows" & vbCrLf
            msg &= "Layer Exported: " & lay
            ShowMessageGo(False, msg)
            ' The flag is raised only when the layer went to the global project's folder.
            If m_CurrentProject = g_GoProject.GoProjectID Then m_FlgRefresh = True

        End If

    End Sub
    ''' <summary>
    ''' Lets the code that opened this form learn that an XML export wrote a layer for the global
    ''' project.
    ''' </summary>
    Friend ReadOnly Property FlgRefresh As Boolean
        Get
            Return m_FlgRefresh
        End Get
    End Property


End Class
