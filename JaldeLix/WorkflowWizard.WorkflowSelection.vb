' Loads the workflow picked in ListView1 into the wizard's tabs, makes sure its supporting
' database tables exist and have the expected columns, and lists the columns of the workflow table
' and its inspection table. The selection handler reads the DataRow kept in the item's Tag and
' parses the comma-separated settings string into controls. It then rebuilds the relates text from
' GsWorkflowsRelates and hands off to GetColumns, layer and project loaders. Form-level state ties
' the handlers together: ListView1.Tag remembers the highlighted item, txtWFTable.Tag holds the
' workflow's gsid, and m_FieldList is rebuilt from a relate table's columns by the two Table
' Updates handlers.
Imports GMap.NET.WindowsForms
Imports System.Web.Script.Serialization
Imports GMap.NET
Imports System.Xml

Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form


#Region "Tab Inspection Form"


    ''' <summary>
    ''' Every editor control is reset before anything is read, so when the selection is cleared the
    ''' tabs stay blank and disabled; only with a selected item is the DataRow in its Tag copied
    ''' into the controls.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Me.Cursor = Cursors.WaitCursor
        ' DoEvents lets the wait cursor paint before the database calls below block the UI thread.
        Application.DoEvents()

        Me.TabControl1.Enabled = False
        flgLoading = True

        chkNotifications.Checked = False
        txtNField1.Text = ""
        txtNField2.Text = ""
        ' Default notification body with placeholders; it is kept unless the row's wfnfield2 is
        ' non-empty.
        txtNField2.Text = txtNField2.Text & "Location: [LOCATION]" & vbCrLf & vbCrLf
        txtNField2.Text = txtNField2.Text & "URL: http://maps.google.com?q=[LAT],[LNG]" & vbCrLf
        txtNDays.Text = "1111111"

        txtNMap.Text = ""
        txtNGroup.Text = ""


        txtWFDesc.Text = ""
        txtWFName.Text = ""
        txtWFTable.Text = ""
        txtWFTable.Tag = Nothing
        txtMapDefaults.Text = ""
        chkReportLocalTime.Checked = False
        txtWF.Text = ""
        lblGsGoLayer.Text = "GsGo Map Layer: "
        Me.lsvFeature.Items.Clear()
        Me.lsvInsp.Items.Clear()

        Call ClearDisplay()
        cboWfType.Enabled = False
        ' ListView1.Tag holds the item loaded last time; its icon goes back to image 0 here, and
        ' the new selection gets image 1 near the end, so only one item shows the loaded icon.
        If Not ListView1.Tag Is Nothing Then
            Try
                Dim itm As ListViewItem = ListView1.Tag
                itm.ImageIndex = 0
                ListView1.Tag = Nothing
            Catch ex As Exception
                AddGsGOErr("WorkflowWizard", "ListView1_SelectedIndexChanged_1", ex.Message)
            End Try

        End If
        If ListView1.SelectedItems.Count <> 0 Then
            Dim wf As New clsWorkFlows
            Me.TabControl1.Enabled = True
            Dim itmSel As DataRow = ListView1.SelectedItems(0).Tag

            txtWFDesc.Text = itmSel("wfdescription")
            txtWFName.Text = itmSel("wfname")
            txtWFTable.Text = itmSel("wftable")

            chkCloudHistoryTracking.Checked = False
            chkCloudHistoryTracking.Visible = True
            txtCloudMediaID.Text = ""
            ' The gchistory and gcmediaid reads have empty catches, so a missing column or a
            ' DBNull value silently leaves the defaults set just above.
            Try
                If itmSel("gchistory") = 1 Then
                    chkCloudHistoryTracking.Checked = True
                Else
                    chkCloudHistoryTracking.Checked = False
                End If
            Catch ex As Exception

            End Try
            Try
                txtCloudMediaID.Text = itmSel("gcmediaid").ToString
            Catch ex As Exception
            End Try

            Try
                If itmSel("reportlocaltime") = 0 Then
                    chkReportLocalTime.Checked = False
                Else
                    chkReportLocalTime.Checked = True
                End If
            Catch ex As Exception
                AddGsGOErr("WorkflowWizard", "ListView1_SelectedIndexChanged_2", ex.Message)
            End Try
            ' All notification fields share one Try, so the first read that fails stops the rest
            ' and logs the error; the later controls keep their reset values.
            Try


                If itmSel("WFNotifications") = 0 Then
                    chkNotifications.Checked = False
                Else
                    chkNotifications.Checked = True
                End If
                txtNField1.Text = itmSel("wfnfield1")
                If itmSel("wfnfield2") <> "" Then
                    txtNField2.Text = itmSel("wfnfield2")
                End If

                txtNMap.Text = itmSel("wfnmap")
                txtNGroup.Text = itmSel("wfngroup")
                UpDown1.Value = itmSel("wfnhour1")
                UpDown2.Value = itmSel("wfnhour2")
                txtNDays.Text = itmSel("wfndays")

            Catch ex As Exception
                AddGsGOErr("WorkflowWizard", "ListView1_SelectedIndexChanged_3", ex.Message)
            End Try


            ' wfsettings is a comma-separated list: 0 min zoom, 1 max zoom, 4 allow edit, 5 allow
            ' add, 6 relates, 7 auto publish. For table Hydrant the fallback is
            ' "2,19,500,,True,True,repnewHydrantInspection".
            If Not IsDBNull(itmSel("wfsettings")) Then
                txtMapDefaults.Text = itmSel("wfsettings")
            Else
                txtMapDefaults.Text = "2,19,500,,True,True,repnew" & txtWFTable.Text & "Inspection"
            End If

            Dim strS() As String = txtMapDefaults.Text.Split(",")
            ' With fewer than six parts the string is replaced by a six-part default that has no
            ' relates element, so the check below falls back to repnew<table>Inspection.
            If strS.Length < 6 Then
                txtMapDefaults.Text = "2,19,500,,True,True"
                strS = txtMapDefaults.Text.Split(",")
            End If
            txtMinZoom.Text = strS(0)
            txtMaxZoom.Text = strS(1)
            ' CType converts the text "True" or "False" to a Boolean; note that index 5 feeds
            ' Allow Add and index 4 feeds Allow Edit.
            chkAllowAdd.Checked = CType(strS(5), Boolean)
            chkAllowEdit.Checked = CType(strS(4), Boolean)

            If strS.Length < 7 Then
                txtRelates.Text = "repnew" & txtWFTable.Text & "Inspection"
            Else
                ' Inside the settings string the relates list uses ';' because ',' already
                ' separates settings, so it is turned back into a comma list for the text box.
                txtRelates.Text = strS(6).Replace(";", ",")
            End If

            ' The gsid = 99 query is only a probe: Nothing is taken to mean the table is missing.
            ' A missing workflow or filterdays column drops and recreates the table, which
            ' discards its rows; if both are missing this happens twice.
            Dim dsNotifies As DataSet = GetODBCDataSet(m_ODBC.CS, "Select * from GsNotifications where gsid = 99", "GsNotifications")
            If dsNotifies Is Nothing Then
                wf.CreateGSNotificationsTable(m_ODBC.CS)
            Else
                If Not DataTableColumnExists(dsNotifies.Tables(0), "workflow") Then
                    wf.DropGsNotifications(m_ODBC.CS)
                    wf.CreateGSNotificationsTable(m_ODBC.CS)
                End If
                If Not DataTableColumnExists(dsNotifies.Tables(0), "filterdays") Then
                    wf.DropGsNotifications(m_ODBC.CS)
                    wf.CreateGSNotificationsTable(m_ODBC.CS)
                End If
            End If
            dsNotifies = Nothing


            Call FillRemindersList()
            ' The empty-wfname query is another existence probe. When the table is missing it is
            ' created and seeded from txtRelates, where each entry is
            ' table[:layerfield[:relatefield]]. The missing parts default to MUID_G and LINKID,
            ' and the template to NA. For example, "repnewHydrantInspection" becomes
            ' (repnewHydrantInspection, MUID_G, LINKID, NA).
            Dim dsR As DataSet = GetODBCDataSet(m_ODBC.CS, "Select * from GsWorkflowsRelates where wfname = ''", "relates")
            If dsR Is Nothing Then
                wf.CreateWorkFlowRelatesTable(m_ODBC.CS)

                Try
                    Dim strItems() As String = txtRelates.Text.Split(",")
                    For Each strI As String In strItems
                        Dim strIS() As String = strI.Split(":")
                        If strIS.Length = 1 Then
                            wf.UpdateWFRelates(m_ODBC.CS, itmSel("wfname"), strIS(0), "MUID_G", "LINKID", "NA")
                        Else
                            wf.UpdateWFRelates(m_ODBC.CS, itmSel("wfname"), strIS(0), strIS(1), If(strIS.Length > 2, strIS(2), "LINKID"), "NA")
                        End If
                    Next
                    ' After seeding, txtRelates is rebuilt from the stored rows as
                    ' table:layerfield:relatefield, without the template part.
                    dsR = GetODBCDataSet(m_ODBC.CS, "Select * from GsWorkflowsRelates where wfname = '" & itmSel("wfname").ToString.Replace("'", "''") & "'", "relates")
                    txtRelates.Text = ""
                    If Not dsR Is Nothing Then
                        For Each tRow As DataRow In dsR.Tables(0).Rows
                            txtRelates.Text = txtRelates.Text & tRow("relatetable") & ":" & tRow("layerfield") & ":" & tRow("relatefield") & ","
                        Next
                    End If

                    ' Each entry is appended with a trailing comma, and TrimEnd removes only the
                    ' final one.
                    txtRelates.Text = txtRelates.Text.TrimEnd(",")

                Catch ex As Exception
                    AddGsGOErr("WorkflowWizard", "ListView1_SelectedIndexChanged_4", ex.Message)
                End Try
            Else
                Try
                    ' Existing-table path: adds the ReportTemplate column if it is absent, then
                    ' builds table:layerfield:relatefield:template per row, writing NA when the
                    ' template is null.
                    dsR = GetODBCDataSet(m_ODBC.CS, "Select * from GsWorkflowsRelates where wfname = '" & itmSel("wfname").ToString.Replace("'", "''") & "'", "relates")
                    txtRelates.Text = ""
                    If Not dsR Is Nothing Then
                        If Not DataTableColumnExists(dsR.Tables(0), "ReportTemplate") Then
                            wf.AddField(m_ODBC.CS, "gsworkflowsrelates", "ReportTemplate", "string", 250)
                        End If
                        For Each tRow As DataRow In dsR.Tables(0).Rows
                            If Not IsDBNull(tRow("reporttemplate")) Then
                                txtRelates.Text = txtRelates.Text & tRow("relatetable") & ":" & tRow("layerfield") & ":" & tRow("relatefield") & ":" & tRow("reporttemplate") & ","
                            Else
                                txtRelates.Text = txtRelates.Text & tRow("relatetable") & ":" & tRow("layerfield") & ":" & tRow("relatefield") & ":NA" & ","
                            End If

                        Next
                    End If
                    txtRelates.Text = txtRelates.Text.TrimEnd(",")

                Catch ex As Exception
                    AddGsGOErr("WorkflowWizard", "ListView1_SelectedIndexChanged_5", ex.Message)
                End Try

            End If


            chkAutoPublish.Checked = False
            ' Auto publish is set only when the settings have exactly eight parts and the eighth
            ' converts to the number 1.
            If strS.Length = 8 Then
                Try
                    If CType(strS(7), Double) = 1 Then
                        chkAutoPublish.Checked = True
                    End If

                Catch ex As Exception
                    AddGsGOErr("WorkflowWizard", "ListView1_SelectedIndexChanged_6", ex.Message)
                End Try
            End If

            lblGsGoLayer.Text = "GsGo Map Layer: " & itmSel("wfname") & ".gse.xml"

            ' The loaded workflow's gsid is kept in txtWFTable.Tag; it was reset to Nothing above,
            ' so it stays Nothing when no item is selected.
            txtWFTable.Tag = itmSel("gsid")

            cboWfType.Text = itmSel("wffeature")
            ListView1.Tag = ListView1.SelectedItems(0)
            ListView1.SelectedItems(0).ImageIndex = 1

            cboWfType.Enabled = False

            ' Names are derived from the table name. For table Hydrant the call gets "Hydrant
            ' Update Process", "vwHydrantInspection" and "vwHydrant", plus the row's gsid.
            Call wf.UpdateProcessTable(m_ODBC.CS, txtWFTable.Text & " Update Process", "vw" & txtWFTable.Text & "Inspection", "vw" & txtWFTable.Text, CInt(itmSel("gsid")), 1, 0)
            txtWF.Text = txtWFName.Text


            ' GetColumns adds the "vw" prefix itself, so only the bare table names are passed
            ' here.
            GetColumns(txtWFTable.Text, lsvFeature, True)
            GetColumns(txtWFTable.Text & "Inspection", lsvInsp, True)

            GetColumnsMapLayer(txtWFTable.Text, ListView3, False)

            Call GetMapProjects()
            Call GetForms()
            Me.DataGridView3.DataSource = Nothing
            Me.DataGridView3.Refresh()
            txtLayerName.Text = ""
            txtWhere.Text = ""
            Me.ListView5.Items.Clear()

            ' m_ActiveLayer is cleared before the layer refresh, so no layer from the previous
            ' workflow carries over.
            m_ActiveLayer = Nothing
            butRefreshLayers_Click(butRefreshLayers, New System.EventArgs)

        End If
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Table Updates"

    ''' <summary>
    ''' The selected cboTable item is parsed as text before the first '|', split on ':', taking the
    ''' second part as the table name. UserDef rows are then colored: group rows light green, and
    ''' other rows coral when column 0 names a field that the table lacks.
    ''' </summary>
    Private Sub cboTable_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTable.SelectedIndexChanged
        If cboTable.SelectedIndex < 0 Then Exit Sub
        m_FieldList = ""
        Dim rt() As String = cboTable.Items(cboTable.SelectedIndex).ToString.Split("|")
        Dim RelateTable() As String = rt(0).Split(":")
        Dim WFTable As String = RelateTable(1)

        ' top(1) is only used to read column names. If the query returns Nothing the field list
        ' stays empty, so every non-group row is marked coral.
        Dim dsFields As DataSet = GetODBCDataSet(m_ODBC.CS, "select top(1) * from " & WFTable, "wf")
        If Not dsFields Is Nothing Then
            For Each col As DataColumn In dsFields.Tables(0).Columns
                m_FieldList = m_FieldList & col.Caption & ","
            Next
        End If

        For Each rw As Windows.Forms.DataGridViewRow In UserDef.Rows
            rw.Cells(0).Style.BackColor = Color.White
            If rw.Cells(2).Value.ToString.ToLower = "group" Then
                rw.Cells(0).Style.BackColor = Color.LightGreen
                rw.Cells(1).Style.BackColor = Color.LightGreen
                rw.Cells(2).Style.BackColor = Color.LightGreen
                rw.Cells(3).Style.BackColor = Color.LightGreen
            Else
                If Not m_FieldList Is Nothing Then
                    ' m_FieldList ends with a comma, and a comma is added in front, so the search
                    ' is for ",name," and matches whole names only. With "ab,b," the name "b"
                    ' matches but "a" does not.
                    If Not ("," & m_FieldList.ToLower).Contains("," & rw.Cells(0).Value.ToString.ToLower & ",") Then
                        rw.Cells(0).Style.BackColor = Color.LightCoral
                    End If
                Else
                    rw.Cells(0).Style.BackColor = Color.LightCoral
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Case-insensitive match on UserDef column 0. If reading a cell throws, it returns True, so
    ''' the caller treats the field as present and adds no duplicate row.
    ''' </summary>
    Private Function CheckUserFieldExists(argField As String) As Boolean
        Try
            For Each rw As Windows.Forms.DataGridViewRow In UserDef.Rows
                If rw.Cells(0).Value.ToString.ToLower = argField.ToLower Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "CheckUserFieldExists", ex.Message)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Fills lsv with user columns (as decided by IsUserColumn) from view vw&lt;argVw&gt;, or from
    ''' the table itself when the view query returns Nothing, adding a ProjectID column to the table
    ''' if it lacks one. A second pass appends table columns that are not in the first set,
    ''' unchecked and shown in red when isChecked is False. String columns show their MaxLength;
    ''' other types show an empty length.
    ''' </summary>
    Private Sub GetColumns(argVw As String, lsv As System.Windows.Forms.ListView, Optional isChecked As Boolean = True)
        Try
            Dim colList As New List(Of String)

            Dim ds As DataSet
            Dim i As Integer
            lsv.Items.Clear()
            Dim wf As New clsWorkFlows
            ' colList keeps the lower-case names from the first source so that the second pass can
            ' spot table columns the view lacks.
            ds = GetODBCDataSetSchema(m_ODBC.CS, "Select * from vw" & argVw, argVw)
            If Not ds Is Nothing Then

                For i = 0 To ds.Tables(0).Columns.Count - 1
                    colList.Add(ds.Tables(0).Columns(i).Caption.ToLower)
                Next
            Else
                ' When the view is missing, the first pass already used the table, so the second
                ' pass finds every column in colList and adds nothing.
                ds = GetODBCDataSetSchema(m_ODBC.CS, "Select * from " & argVw, argVw)
                If Not DataTableColumnExists(ds.Tables(0), "projectid") Then
                    Try
                        wf.AddField(m_ODBC.CS, argVw, "ProjectID", "string", "50")
                        ds = GetODBCDataSetSchema(m_ODBC.CS, "Select * from " & argVw, argVw)
                    Catch ex As Exception
                        AddGsGOErr("WorkflowWizard", "GetColumns", ex.Message)
                    End Try
                End If

                For i = 0 To ds.Tables(0).Columns.Count - 1
                    colList.Add(ds.Tables(0).Columns(i).Caption.ToLower)
                Next

            End If

            Dim itm As ListViewItem
            For Each col As DataColumn In ds.Tables(0).Columns
                If wf.IsUserColumn(col.Caption) Then
                    itm = lsv.Items.Add(col.Caption)
                    itm.Checked = isChecked
                    Dim colType As String = col.DataType.Name.ToLower
                    If colType = "string" Then
                        itm.SubItems.Add("String")
                        itm.SubItems.Add(col.MaxLength.ToString)
                    Else
                        itm.SubItems.Add(col.DataType.Name)
                        itm.SubItems.Add("")
                    End If
                End If
            Next

            ' The table schema is read again so that columns missing from the view are caught.
            ds = GetODBCDataSetSchema(m_ODBC.CS, "Select * from " & argVw, argVw)
            For Each col As DataColumn In ds.Tables(0).Columns
                If wf.IsUserColumn(col.Caption) Then
                    If colList.IndexOf(col.Caption.ToLower) < 0 Then
                        itm = lsv.Items.Add(col.Caption)
                        itm.Checked = False
                        If Not isChecked Then itm.ForeColor = Color.Red
                        Dim colType As String = col.DataType.Name.ToLower
                        If colType = "string" Then
                            itm.SubItems.Add("String")
                            itm.SubItems.Add(col.MaxLength.ToString)
                        Else
                            itm.SubItems.Add(col.DataType.Name)
                            itm.SubItems.Add("")
                        End If

                    End If
                End If
            Next


        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "GetColumns_2", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Uses the same table-name parsing as cboTable_SelectedIndexChanged and rebuilds m_FieldList,
    ''' then offers those columns in a multi-select picker. Each chosen field not already in UserDef
    ''' becomes a new row. Its type depends on GetODBCFieldOption: non-empty text without a leading
    ''' '&lt;' makes a List with those options, "&lt;comment&gt;" makes a Comment, and anything else
    ''' makes Text.
    ''' </summary>
    Private Sub WorkflowTableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WorkflowTableToolStripMenuItem.Click
        If cboTable.SelectedIndex < 0 Then Exit Sub
        Dim frmTab As New frmPickTable
        Dim strCN As String = m_ODBC.CS
        m_FieldList = ""
        Dim rt() As String = cboTable.Items(cboTable.SelectedIndex).ToString.Split("|")
        Dim RelateTable() As String = rt(0).Split(":")
        Dim WFTable As String = RelateTable(1)

        Dim dsFields As DataSet = GetODBCDataSet(m_ODBC.CS, "select top(1) * from " & WFTable, "wf")
        If Not dsFields Is Nothing Then
            For Each col As DataColumn In dsFields.Tables(0).Columns
                m_FieldList = m_FieldList & col.Caption & ","
            Next
        End If
        ' Because m_FieldList ends with a comma, the split yields an empty last element, which the
        ' check below skips.
        Dim arrFields() As String = m_FieldList.Split(",")
        For Each fld As String In arrFields
            If Not fld = "" Then
                frmTab.ListBox1.Items.Add(fld)
            End If

        Next

        frmTab.ListBox1.SelectionMode = Windows.Forms.SelectionMode.MultiSimple
        frmTab.ShowDialog()
        If frmTab.Cancel = False Then

            Dim addRow As Boolean
            Dim isLst As Boolean
            For Each selI As String In frmTab.ListBox1.SelectedItems
                ' CheckUserFieldExists compares without regard to case, so a field already in the
                ' grid under different casing is not added again.
                If CheckUserFieldExists(selI) = False Then
                    Dim rw As Windows.Forms.DataGridViewRow = UserDef.Rows(UserDef.Rows.Add())
                    rw.Cells(0).Style.BackColor = Color.White
                    rw.Cells(1).Style.BackColor = Color.White
                    rw.Cells(2).Style.BackColor = Color.White
                    rw.Cells(3).Style.BackColor = Color.White
                    Dim ls As String = modJaldeLix.GetODBCFieldOption(strCN, selI, addRow, isLst)
                    If ls.Length > 0 Then
                        If Not ls.StartsWith("<") Then
                            rw.Cells(0).Value = selI
                            rw.Cells(1).Value = selI
                            rw.Cells(2).Value = "List"
                            rw.Cells(3).Value = ls
                        Else
                            If ls.ToLower = "<comment>" Then
                                rw.Cells(0).Value = selI
                                rw.Cells(1).Value = selI
                                rw.Cells(2).Value = "Comment"
                                rw.Cells(3).Value = ""
                            Else
                                rw.Cells(0).Value = selI
                                rw.Cells(1).Value = selI
                                rw.Cells(2).Value = "Text"
                                rw.Cells(3).Value = ""
                            End If
                        End If
                    Else

                        rw.Cells(0).Value = selI
                        rw.Cells(1).Value = selI
                        rw.Cells(2).Value = "Text"
                        rw.Cells(3).Value = ""
                    End If

                End If

            Next
        End If
        ' The picker is disposed only after its SelectedItems and Cancel values have been read.
        frmTab.Dispose()
        frmTab = Nothing


    End Sub

#End Region

End Class
