' Code behind the workflow wizard form that turns workflow and form settings into database views,
' stored form definitions and exported XML files. FillWorkflows loads the gsworkflows table, adds
' any columns it lacks, lists each workflow in ListView1 and keeps the loaded DataSet in m_WFDs.
' cboWFID_SelectedIndexChanged later reads m_WFDs to offer a standard and an inspection view for
' the chosen workflow. butUpdate_Click rebuilds the active form's definition from the UserDef
' grid, stores it through g_Blob, then runs SaveFormAssignments, DeleteFile2 and ExportForms in
' that order. All database work goes through the connection string m_ODBC.CS, and failures are
' logged with AddGsGOErr rather than raised.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports Newtonsoft
Imports System.Linq
Imports System.Xml
Imports JaldeLix.GalveRio
Imports Xipton.Razor
Imports Xipton.Razor.Core

#End Region
Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form


    '=========================== classes and handlers =====================
#Region "Classes and Handlers"

#Region "   Classes, Alias, Enums, Structures"
#End Region

#Region "   Properties"
#End Region

#Region "   Handlers"
#End Region

#End Region


    '=========================== Private Local Variables ==================
#Region "Local Variables"
#End Region


    ''' <summary>
    ''' Fills lsv with the columns of table "lyr"+argVw that IsMapLayerColumn accepts, then moves
    ''' the ones also found in "maplayer"+argVw to the top, checked and in maplayer order. Example:
    ''' accepted lyr columns A, B, C and maplayer columns C, A give the list C, A, B with C and A
    ''' checked, and B checked only if isChecked is True.
    ''' </summary>
    Private Sub GetColumnsMapLayer(ByVal argVw As String, ByVal lsv As ListView, Optional ByVal isChecked As Boolean = True)
        Dim lsvItems As List(Of String)
        Try
            lsvItems = New List(Of String)()
            lsv.Items.Clear()
            ' argVw serves both as the table-name suffix and as the DataSet table name, and only
            ' the column set of the first table is used.
            Dim ds As DataSet = modJaldeLix.GetODBCDataSetSchema(m_ODBC.CS, "Select * from lyr" & argVw, argVw)
            Dim i As Integer
            If ds IsNot Nothing Then

                For i = 0 To ds.Tables(0).Columns.Count - 1
                    lsvItems.Add(ds.Tables(0).Columns(i).Caption.ToLower)
                Next

            End If

            Dim gsw As New clsWorkFlows
            Dim itm As System.Windows.Forms.ListViewItem
            Dim myCol As DataColumn
            For Each myCol In ds.Tables(0).Columns
                If gsw.IsMapLayerColumn(myCol.Caption) Then
                    itm = lsv.Items.Add(myCol.Caption)
                    itm.Checked = isChecked
                    ' Sub-item 1 holds the type name: "String" for text columns, followed by
                    ' MaxLength as sub-item 2, or the .NET type name, such as Int32 or DateTime,
                    ' followed by an empty sub-item. SaveViews compares sub-item 1 in lower case
                    ' against names of this kind.
                    Select Case myCol.DataType.Name.ToLower
                        Case "string"
                            itm.SubItems.Add("String")
                            itm.SubItems.Add(myCol.MaxLength.ToString)
                        Case Else
                            itm.SubItems.Add(myCol.DataType.Name)
                            itm.SubItems.Add("")
                    End Select
                End If
            Next
            ' The inner Try keeps the list built so far if the maplayer query fails, for example
            ' when that table does not exist, and logs it as GetColumnsMapLayer_1.
            Try
                ds = modJaldeLix.GetODBCDataSetSchema(m_ODBC.CS, "Select * from maplayer" & argVw, argVw)
                lsvItems = Nothing
                lsvItems = New List(Of String)()
                If ds IsNot Nothing Then

                    For i = 0 To ds.Tables(0).Columns.Count - 1

                        lsvItems.Add(ds.Tables(0).Columns(i).Caption.ToLower)
                    Next
                End If
                ' i is the next insertion slot, so matched items stack at the top in the order of
                ' the maplayer columns.
                i = 0
                If ds IsNot Nothing Then

                    For Each s As String In lsvItems

                        For Each item As ListViewItem In lsv.Items
                            If item.Text.ToLower = s.ToLower Then
                                item.Checked = True
                                ' The match ignores case. The clone is taken after Checked is set,
                                ' so the reinserted copy keeps the check mark and its type and
                                ' length sub-items.
                                Dim fieldNameForItem As ListViewItem = DirectCast(item.Clone(), ListViewItem)
                                lsv.Items.Remove(item)
                                lsv.Items.Insert(i, fieldNameForItem)
                                i += 1
                            End If
                        Next

                    Next

                End If
            Catch ex As Exception
                AddGsGOErr("WorkflowWizard", "GetColumnsMapLayer_1", ex.Message)
            End Try
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "GetColumnsMapLayer_2", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes each form in lsvForms to "&lt;FormName&gt;-&lt;FormID&gt;.goform.xml". Each file
    ''' holds the tables read from the form's XML definition plus an added "info" table with one
    ''' metadata row.
    ''' </summary>
    Private Sub ExportForms(Optional ByVal argOverridePath As String = "")
        Dim frmEnt As GoFormEntity
        Try
            Dim exportFolder As String
            ' The default target is Documents\DalneRex Go\Forms\<workflow name>. It is created one
            ' level at a time.
            exportFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            exportFolder &= "\DalneRex Go"
            CreateFolder(exportFolder)
            exportFolder &= "\Forms"
            CreateFolder(exportFolder)
            exportFolder &= "\" & txtWFName.Text
            CreateFolder(exportFolder)
            ' The default Documents folders are created even when an override path is given. The
            ' override folder itself is not created here.
            If argOverridePath <> "" Then exportFolder = argOverridePath
            For Each lsvItem As ListViewItem In lsvForms.Items
                ' The Tag of each list item is expected to hold a GoFormEntity, which is cast
                ' implicitly.
                frmEnt = lsvItem.Tag
                CreateFolder(CheckforSlash(g_RootWebIDPath) & "Forms")

                Dim ds As New System.Data.DataSet
                Dim sr As StringReader = New StringReader(frmEnt.FormDefinition)
                ' ReadXml infers tables from FormDefinition, for example the "formdef" table that
                ' butUpdate_Click builds.
                ds.ReadXml(sr)
                ' If the definition already contains a table named "info", this Add throws. The
                ' Catch below then logs the error and ends the export of the remaining forms.
                ds.Tables.Add("info")
                ds.Tables("info").Columns.Add("id", GetType(String))
                ds.Tables("info").Columns.Add("name", GetType(String))
                ds.Tables("info").Columns.Add("description", GetType(String))
                ds.Tables("info").Columns.Add("workflowid", GetType(String))
                ds.Tables("info").Columns.Add("officeprocess", GetType(String))
                Dim dr As DataRow = ds.Tables("info").Rows.Add
                dr("id") = frmEnt.FormID
                dr("name") = frmEnt.FormName
                dr("description") = frmEnt.FormDescription
                dr("workflowid") = frmEnt.WorkflowID
                dr("officeprocess") = frmEnt.OfficeProcess
                dr.AcceptChanges()
                ' Example: form "Hydrant" with ID "12" is written as Hydrant-12.goform.xml.
                ' WriteSchema embeds the schema so the column types survive a reload.
                ds.WriteXml(CheckforSlash(exportFolder) & frmEnt.FormName & "-" & frmEnt.FormID & ".goform.xml", XmlWriteMode.WriteSchema)
                ds.Dispose()
                ds = Nothing


            Next
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "ExportForms", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds two comma-terminated lists of bracketed column names, one from the checked items of
    ''' lsvFeature and one from lsvInsp, and passes each to CreateViews. It does nothing while
    ''' flgNoSave is set.
    ''' </summary>
    Private Sub SaveViews()

        'Build View For Active Feature Workflows


        If flgNoSave Then Exit Sub
        m_CheckCount = 0
        ' DoEvents lets pending window messages run before the loops read the list views.
        Application.DoEvents()
        Dim vwColumnString As String = ""
        Dim gsw As New clsWorkFlows
        For Each lsvItem As ListViewItem In lsvFeature.CheckedItems

            Dim DataType = lsvItem.SubItems(1).Text.ToLower
            ' Only the type names listed here are added, so a checked column of any other type,
            ' such as boolean, is left out of the view. Example: Name (string), Geom (geometry)
            ' and Flag (boolean) give "[Name],[Geom],".
            Select Case DataType
                Case "string"
                    vwColumnString &= "[" & lsvItem.Text & "],"

                Case "int32", "integer"
                    vwColumnString &= "[" & lsvItem.Text & "],"

                Case "double"
                    vwColumnString &= "[" & lsvItem.Text & "],"

                Case "datetime"
                    vwColumnString &= "[" & lsvItem.Text & "],"


                Case "byte[]", "geometry"
                    vwColumnString &= "[" & lsvItem.Text & "],"


            End Select


        Next
        ' The three radio buttons set the active-mode flags on gsw. Both CreateViews calls use the
        ' same gsw instance, so both views get the same flags.
        gsw.ActiveNormal = RadioButton3.Checked
        gsw.ActiveEvent = RadioButton2.Checked
        gsw.ActiveYear = RadioButton1.Checked
        ' ProjectID is always included, and the test ignores case. The list keeps its trailing
        ' comma when it is passed on, e.g. "[Name],[Geom],[ProjectID],".
        If Not vwColumnString.ToLower.Contains("[projectid]") Then vwColumnString &= "[ProjectID],"
        gsw.CreateViews(m_ODBC.CS, txtWFTable.Text, vwColumnString, "Feature", cboWfType.Text)


        'Build View For Active Inspection Workflows
        vwColumnString = ""

        ' The inspection list is built with the same type filter as the feature list.
        For Each lsvItem As ListViewItem In lsvInsp.CheckedItems

            Dim DataType = lsvItem.SubItems(1).Text.ToLower
            Select Case DataType
                Case "string"
                    vwColumnString &= "[" & lsvItem.Text & "],"

                Case "int32", "integer"
                    vwColumnString &= "[" & lsvItem.Text & "],"

                Case "double"
                    vwColumnString &= "[" & lsvItem.Text & "],"

                Case "datetime"
                    vwColumnString &= "[" & lsvItem.Text & "],"


                Case "byte[]", "geometry"
                    vwColumnString &= "[" & lsvItem.Text & "],"


            End Select

        Next

        If Not vwColumnString.ToLower.Contains("[projectid]") Then vwColumnString &= "[ProjectID],"
        ' The inspection view is based on the workflow table name plus "Inspection", e.g. "Poles"
        ' becomes "PolesInspection".
        gsw.CreateViews(m_ODBC.CS, txtWFTable.Text & "Inspection", vwColumnString, "Inspection", cboWfType.Text)


    End Sub

    ''' <summary>
    ''' Does nothing unless a workflow is selected in ListView1. Otherwise it writes the editor
    ''' fields back through UpdateWFTable.
    ''' </summary>
    Private Sub butUpdateWF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butUpdateWF.Click

        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        Dim gs As New clsWorkFlows
        gs.UpdateWFTable(m_ODBC.CS, txtWFName.Text, txtWFDesc.Text, txtWFTable.Text, txtMapDefaults.Text, cboWfType.Text, chkReportLocalTime.Checked, chkCloudHistoryTracking.Checked, txtCloudMediaID.Text)

        ' Reloads the list. FillWorkflows reselects the same workflow through its wftable value,
        ' but clears the editor text boxes.
        FillWorkflows()
        gs = Nothing

    End Sub

    Private Sub FillWorkflows()
        Dim strInitialWF As String = ""
        ' Remembers the selected workflow's wftable before the list is cleared, so that the same
        ' row can be reselected after the reload.
        If ListView1.SelectedItems.Count <> 0 Then
            Dim dr As DataRow
            dr = ListView1.SelectedItems(0).Tag
            strInitialWF = dr("wftable")
        End If

        ListView1.Items.Clear()
        txtWF.Text = ""
        txtWFDesc.Text = ""
        txtWFName.Text = ""
        txtWFTable.Text = ""
        cboWfType.Enabled = False

        Dim ds As DataSet
        Dim gs As New clsWorkFlows
        ds = modJaldeLix.GetODBCDataSet(m_ODBC.CS, "Select * from gsworkflows", "wf")

        If ds IsNot Nothing Then
            Dim dsTimezone As System.TimeSpan = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now)
            ' Upgrades the schema: each missing column is added to gsworkflows and existing rows
            ' are filled with a default. The checks read ds, which was loaded before these
            ' changes, so the new columns only appear in the data on the next reload.
            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "ReportLocalTime") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "ReportLocalTime", "Int32", "")
                gs.UpdateODBCTable(m_ODBC.CS, "gsworkflows", "Update gsworkflows set reportlocaltime = 0")
            End If

            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "WFNotifications") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "WFNotifications", "Int32", "")
                gs.UpdateODBCTable(m_ODBC.CS, "gsworkflows", "Update gsworkflows set WFNotifications = 0")
            End If

            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "WFNField1") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "WFNField1", "string", "250")
                gs.UpdateODBCTable(m_ODBC.CS, "gsworkflows", "Update gsworkflows set WFNField1 = ''")
            End If

            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "WFNField2") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "WFNField2", "string", "250")
                gs.UpdateODBCTable(m_ODBC.CS, "gsworkflows", "Update gsworkflows set WFNField2 = ''")
            End If

            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "WFNMap") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "WFNMap", "string", "250")
                gs.UpdateODBCTable(m_ODBC.CS, "gsworkflows", "Update gsworkflows set WFNMap = ''")
            End If

            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "WFNGroup") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "WFNGroup", "string", "250")
                gs.UpdateODBCTable(m_ODBC.CS, "gsworkflows", "Update gsworkflows set WFNGroup = ''")
            End If

            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "WFNHour1") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "WFNHour1", "integer", "")
                ' The two hour columns default to 8 and 15, and WFNDays defaults to a
                ' seven-character string.
                gs.UpdateODBCTable(m_ODBC.CS, "gsworkflows", "Update gsworkflows set WFNHour1 = '8'")
            End If

            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "WFNHour2") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "WFNHour2", "integer", "")
                gs.UpdateODBCTable(m_ODBC.CS, "gsworkflows", "Update gsworkflows set WFNHour2 = '15'")
            End If

            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "WFNDays") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "WFNdays", "string", "25")
                gs.UpdateODBCTable(m_ODBC.CS, "gsworkflows", "Update gsworkflows set WFNDays = '1111111'")
            End If

            ' gchistory and gcmediaid are added without an update, so existing rows keep whatever
            ' value the database gives a new column.
            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "gchistory") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "gchistory", "int32", "")
            End If
            If modJaldeLix.DataTableColumnExists(ds.Tables(0), "gcmediaid") = False Then
                gs.AddField(m_ODBC.CS, "gsworkflows", "gcmediaid", "string", "250")
            End If
        End If
        Try
            ' If the query returned Nothing, this line throws. The Catch then logs the error and
            ' shows the connection message, and m_WFDs keeps its previous value.
            Dim dtable As DataTable = ds.Tables(0)

            ' The items are filled from a copy, so each Tag row belongs to dtable2 and not to the
            ' table stored in m_WFDs.
            Dim dtable2 As DataTable = dtable.Copy()

            For Each dr As DataRow In dtable2.Rows
                Dim itm As ListViewItem = ListView1.Items.Add(dr("wfname"))
                itm.Tag = dr
                itm.ImageIndex = 0
                ' The previously selected workflow is found by comparing wftable without regard to
                ' case.
                If strInitialWF.ToLower = dr("wftable").ToString.ToLower Then itm.Selected = True
            Next
            ' m_WFDs is assigned only after the list fills without error.
            ' cboWFID_SelectedIndexChanged depends on it.
            m_WFDs = ds
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "FillWorkflows", ex.Message)
            ShowMessageGo(False, "Could not connect to GsWorkflows.")
        End Try

    End Sub


#Region "Handlers"

#End Region

    ' The Save button of the form definition toolbar saves the form as Update does.
    Private Sub butUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butUpdate.Click, butSave.Click
        Dim frmEnt As GoFormEntity
        ' Needs an active form item and at least one form in lsvForms.
        If m_ActiveItem Is Nothing Then Exit Sub
        If lsvForms.Items.Count = 0 Then Exit Sub
        Try
            ' Builds the "formdef" table: one row per UserDef grid row, followed by ten fixed
            ' header rows.
            Dim ds As New DataSet
            Dim dt As DataTable
            dt = ds.Tables.Add("formdef")

            dt.Columns.Add("field", GetType(String))
            dt.Columns.Add("prompt", GetType(String))
            dt.Columns.Add("type", GetType(String))
            dt.Columns.Add("list", GetType(String))
            dt.Columns.Add("key", GetType(String))
            dt.Columns.Add("default", GetType(String))
            dt.Columns.Add("required", GetType(String))
            Dim dr As DataRow
            Dim i As Integer
            i = 0
            For Each row As DataGridViewRow In UserDef.Rows
                i += 1
                dr = dt.Rows.Add()
                dr(0) = row.Cells(0).Value
                dr(1) = row.Cells(1).Value
                dr(2) = row.Cells(2).Value
                ' List values are stored with a trailing comma, so "A,B" becomes "A,B,". The list
                ' is also pushed to UpdateODBCFieldOption, and if that fails the error is logged
                ' and the save continues.
                If dr(2).ToString.ToLower = "list" Then
                    If Not row.Cells(3).Value.ToString.EndsWith(",") Then
                        dr(3) = row.Cells(3).Value & ","
                    Else
                        dr(3) = row.Cells(3).Value
                    End If
                    Try
                        Call UpdateODBCFieldOption(m_ODBC.CS, dr(0), dr(3))
                    Catch ex As Exception
                        AddGsGOErr("WorkflowWizard", "butUpdate_Click_1", ex.Message)
                    End Try
                Else
                    dr(3) = row.Cells(3).Value
                End If

                ' Keys follow grid order, so the third row gets "col3". An empty default cell
                ' becomes "" and an empty required cell becomes "No".
                dr(4) = "col" & i.ToString
                dr(5) = row.Cells(5).Value
                dr(6) = row.Cells(6).Value
                If IsDBNull(dr(5)) Then dr(5) = ""
                If IsDBNull(dr(6)) Then dr(6) = "No"
            Next
            Dim str As String = ""
            ' Appends ten header rows whose field, prompt and key all equal a fixed name, with
            ' type "header" and an empty list.
            For i = 1 To 10
                dr = dt.Rows.Add()
                dr(0) = str
                dr(1) = str
                dr(2) = "header"
                dr(3) = str
                dr(4) = str

                Select Case i
                    Case 1
                        dr(0) = "reportid"
                        dr(1) = "reportid"
                        dr(4) = "reportid"
                    Case 2
                        dr(0) = "formid"
                        dr(1) = "formid"
                        dr(4) = "formid"
                    Case 3
                        dr(0) = "linkid"
                        dr(1) = "linkid"
                        dr(4) = "linkid"
                    Case 4
                        dr(0) = "linkinfo"
                        dr(1) = "linkinfo"
                        dr(4) = "linkinfo"
                    Case 5
                        dr(0) = "gpsinfo"
                        dr(1) = "gpsinfo"
                        dr(4) = "gpsinfo"
                    Case 6
                        dr(0) = "latitude"
                        dr(1) = "latitude"
                        dr(4) = "latitude"
                    Case 7
                        dr(0) = "longitude"
                        dr(1) = "longitude"
                        dr(4) = "longitude"
                    Case 8
                        dr(0) = "deviceid"
                        dr(1) = "deviceid"
                        dr(4) = "deviceid"
                    Case 9
                        dr(0) = "lastupdated"
                        dr(1) = "lastupdated"
                        dr(4) = "lastupdated"
                    Case 10
                        dr(0) = "projectid"
                        dr(1) = "projectid"
                        dr(4) = "projectid"
                End Select
            Next
            dt.AcceptChanges()


            If Not m_ActiveItem Is Nothing Then
                frmEnt = m_ActiveItem.Tag

                frmEnt.WorkflowID = cboWFID.Text
                ' OfficeProcess packs the table choice and the two check boxes with "|", e.g.
                ' "Standard WF: vwPoles|True|False".
                frmEnt.OfficeProcess = cboTable.Text & "|" & chkUseGPS.Checked.ToString & "|" & chkUpdateFeatures.Checked.ToString
                Dim strxml As String = ds.GetXml
                ' Tabs and line breaks are stripped, so the stored definition is a single line of
                ' XML.
                strxml = strxml.Replace(vbTab, "")
                strxml = strxml.Replace(Chr(10), "")
                strxml = strxml.Replace(Chr(13), "")

                frmEnt.FormName = txtName.Text
                frmEnt.FormDescription = txtDesc.Text
                frmEnt.FormDefinition = strxml
                m_ActiveItem.Text = txtName.Text
                ' The form is saved through g_Blob first. The assignments are saved after that,
                ' then DeleteFile2 is called with the XML, and finally the files are exported.
                g_Blob.UpdateGoForm(frmEnt)

                SaveFormAssignments()
                DeleteFile2(strxml)
                ' ExportForms writes every form in lsvForms to the default folder, not only the
                ' one just saved.
                ExportForms()

            End If



            ' Returns the form list and buttons to the browsing state once the save succeeds. If
            ' an error occurs, they stay as they were.
            butAdd.Enabled = True
            butDelete.Enabled = True
            butCopy.Enabled = True
            lsvForms.Enabled = True
            butCancel.Enabled = False
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "butUpdate_Click_2", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Refills cboTable for the chosen workflow ID. IDs take the form
    ''' "&lt;WebID&gt;.&lt;wftable&gt;", so "w1.Poles" gives "Standard WF: vwPoles" and "Advanced
    ''' Wf: vwPolesInspection".
    ''' </summary>
    Private Sub cboWFID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWFID.SelectedIndexChanged
        cboTable.Items.Clear()
        cboTable.Text = ""
        Dim strWFID As String = ""
        If cboWFID.SelectedIndex >= 0 Then

            strWFID = cboWFID.Items(cboWFID.SelectedIndex)

            If Not m_WFDs Is Nothing Then
                ' m_WFDs comes from FillWorkflows. If it was never loaded, cboTable stays empty.
                ' The comparison ignores case.
                For Each dr In m_WFDs.Tables(0).Rows
                    If (g_Blob.GoUser.WebID & "." & dr("wftable")).ToString.ToLower = strWFID.ToLower Then
                        cboTable.Items.Add("Standard WF: vw" & dr("wftable"))
                        cboTable.Items.Add("Advanced Wf: vw" & dr("wftable") & "Inspection")
                    End If
                Next
                ' The first option, the standard view, is preselected whenever a match was found.
                If cboTable.Items.Count > 0 Then cboTable.SelectedIndex = 0
            End If
        End If


    End Sub

#Region "   Local Routines"

#End Region

End Class
