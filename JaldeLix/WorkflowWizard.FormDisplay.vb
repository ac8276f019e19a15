' Manages the workflow wizard's column list and its form-definition grid. The import button picks
' an importer by the source chosen in a combo box. The ODBC importer offers views whose names
' start with "vw", then their string, integer and double columns. Each picked column that is not
' already listed and that clsWorkFlows.IsUserColumn accepts is added to the list and as a field to
' both the workflow table and its "Inspection" companion. Deleting a column drops it from both
' tables and both lists. Selecting a form makes it the active item, and FillDisplay loads it into
' the property controls and the definition grid.
Imports JaldeLix.GalveRio
Imports System.IO

Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form


    Private Sub ImportGsGO()
        Try
            Dim WFTable As String = ""
            Dim slctTable As String = ""
            ' Column 2 of each schema row is read as the table name; only names starting with
            ' "vw", in any case, are offered.
            Dim dt As DataTable = modJaldeLix.modGetOdbcCNSchema(m_ODBC.CS, "", True)
            Dim TableList As New frmPickTable
            If Not dt Is Nothing Then
                For Each ro As Object In dt.Rows
                    If ro(2).ToString.ToLower.StartsWith("vw") = True Then
                        TableList.ListBox1.Items.Add(ro(2).ToString) 'also try col 0 & 1, 0 catalog, schema 1
                    End If
                Next

            End If
            TableList.ShowDialog()
            If TableList.Cancel = False Then
                ' If the dialog is cancelled or nothing is selected, WFTable stays empty or
                ' Nothing. VB compares Nothing as equal to "", so in both cases the column step
                ' below is skipped.
                WFTable = CType(TableList.ListBox1.SelectedItem, String)
            End If
            TableList.Dispose()
            TableList = Nothing
            If WFTable <> "" Then

                TableList = New frmPickTable
                TableList.Text = "Select Columns..."
                TableList.ListBox1.SelectionMode = SelectionMode.MultiExtended
                ' The view name is joined straight into the query text. The schema comes back as
                ' the first table of the DataSet.
                Dim ds As DataSet = modJaldeLix.GetODBCDataSetSchema(m_ODBC.CS, "select * from " & WFTable, WFTable)
                If Not ds Is Nothing Then
                    dt = ds.Tables(0)
                    For Each dc As DataColumn In dt.Columns
                        ' Each offered item is "caption,type,maxlength", which is split on commas
                        ' further down. Columns of any other type, such as dates, are not offered.
                        ' MaxLength stays -1 for non-string columns unless it was set, so that is
                        ' the size passed on for integers and doubles.
                        Select Case dc.DataType.Name.ToLower
                            Case "string"
                                TableList.ListBox1.Items.Add(dc.Caption & ",string," & dc.MaxLength.ToString)
                            Case "integer", "int32"
                                TableList.ListBox1.Items.Add(dc.Caption & ",integer," & dc.MaxLength.ToString)
                            Case "double"
                                TableList.ListBox1.Items.Add(dc.Caption & ",double," & dc.MaxLength.ToString)
                        End Select
                    Next
                    TableList.ShowDialog()
                    If TableList.Cancel = False Then


                        Dim wfO As New clsWorkFlows
                        For Each istr As String In TableList.ListBox1.SelectedItems
                            Dim str() As String = istr.Split(","c)

                            Dim columnName As String = str(0)
                            ' List items are keyed by the lowercased name (set just below), so the
                            ' lookup ignores case. A column already in the list is skipped, as is
                            ' one that IsUserColumn rejects.
                            Dim newLV As ListViewItem = lsvFeature.Items(columnName.ToLower)
                            If newLV Is Nothing Then
                                If wfO.IsUserColumn(columnName) = True Then

                                    newLV = lsvFeature.Items.Add(columnName)
                                    newLV.Name = columnName.ToLower
                                    newLV.SubItems.Add(str(1))
                                    newLV.SubItems.Add(str(2))
                                    newLV.Checked = True
                                    ' The field goes into the table named in txtWFTable, not into
                                    ' the view it came from. Its type and size are taken from the
                                    ' new item's sub-items.
                                    wfO.AddField(m_ODBC.CS, txtWFTable.Text, newLV.Text, newLV.SubItems(1).Text, newLV.SubItems(2).Text)
                                    wfO.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", newLV.Text, newLV.SubItems(1).Text, newLV.SubItems(2).Text)

                                Else

                                End If

                            Else

                            End If

                        Next

                    End If
                End If
                TableList.Dispose()
                TableList = Nothing
            End If
        Catch ex As Exception
            ' Errors are logged, not raised, so a failed import leaves whatever items and fields
            ' were added before the failure.
            AddGsGOErr("WorkflowWizard", "ImportGSGO", ex.Message)
        End Try
    End Sub

    Private Sub butImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImportColumns.Click
        ' flgNoSave is held during the import. Afterwards both flags are cleared, the views are
        ' saved and the columns are refreshed, even when the combo text matched no importer.
        flgNoSave = True
        Select Case ComboBox1.Text.ToLower
            Case "gse.xml"
                ImportGSEXML()
            Case "dbf"
                ImportDBF()
            Case "gsgo"
                ImportGsGO()
            Case "mdb"
                ImportMDB()
            Case "gnss items"
                ImportGNSSItems()
            Case "sqlite layer"
                ImportSQLite()
            Case "postgis"
                ImportPOSTGIS()
        End Select
        flgLoading = False
        flgNoSave = False
        SaveViews()
        butRefreshColumns_Click(butRefreshColumns, New EventArgs)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMoveColDown.Click
        ' flgLoading is raised while the item is moved and cleared after SaveViews.
        flgLoading = True
        If lsvFeature.SelectedItems.Count <> 0 Then
            Dim li As ListViewItem = lsvFeature.SelectedItems(0)
            If li.Index <> lsvFeature.Items.Count - 1 Then
                Dim idx As Integer = li.Index
                ' The clone is what gets re-inserted and the original is removed. After the
                ' removal the items below shift up one place, so inserting at idx + 1 puts the
                ' item after its former lower neighbour. For example, index 2 of 5 ends at index
                ' 3. The last item is never moved.
                li = DirectCast(li.Clone, ListViewItem)
                lsvFeature.Items.Remove(lsvFeature.SelectedItems(0))
                lsvFeature.Items.Insert(idx + 1, li)
                li.Selected = True

            End If
        End If
        SaveViews()
        flgLoading = False

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteColumn.Click
        If lsvFeature.SelectedItems.Count > 0 Then
            Dim mycolumn As String = lsvFeature.SelectedItems(0).Text
            ' ProjectID is matched in any case and cannot be deleted.
            If mycolumn.ToLower = "projectid" Then
                ShowMessageGo(False, "[ProjectID] cannot be removed from the table")
                Exit Sub
            End If
            lsvFeature.Items.Remove(lsvFeature.SelectedItems(0))
            Dim li As ListViewItem
            ' Only the first inspection item with the same name is removed. The loop exits right
            ' after the removal, so enumeration does not go on over the changed collection.
            For Each li In lsvInsp.Items
                If li.Text.ToLower = mycolumn.ToLower Then
                    lsvInsp.Items.Remove(li)
                    Exit For
                End If
            Next
            lsvFeature.Refresh()
            lsvInsp.Refresh()
            Dim wf As New clsWorkFlows
            ' The field is dropped from both the workflow table and its Inspection companion,
            ' matching how import adds it to both.
            wf.DropField(m_ODBC.CS, txtWFTable.Text, mycolumn)
            wf.DropField(m_ODBC.CS, txtWFTable.Text & "Inspection", mycolumn)
            wf = Nothing
            butRefreshColumns_Click(butRefreshColumns, New EventArgs)
            SaveViews()
        End If

    End Sub

    ''' <summary>
    ''' Every control is cleared first, so with no active item the panel is left empty. m_FieldList
    ''' is also reset.
    ''' </summary>
    Private Sub LoadProps()
        Try
            txtDesc.Text = ""
            txtName.Text = ""
            cboWFID.Items.Clear()
            cboTable.Items.Clear()
            cboWFID.Text = ""
            cboTable.Text = ""
            cboWFID.Enabled = False
            chkUpdateFeatures.Checked = False
            chkUseGPS.Checked = False
            m_FieldList = ""
            If m_ActiveItem Is Nothing Then Exit Sub
            If Not m_WFDs Is Nothing Then
                For Each ro As Object In m_WFDs.Tables(0).Rows
                    ' Each workflow ID is offered as the user's WebID, a dot, and the row's
                    ' wftable value.
                    cboWFID.Items.Add(g_Blob.GoUser.WebID & "." & ro("wftable"))
                    Debug.WriteLine(g_Blob.GoUser.WebID & "." & ro("wftable"))
                Next
            End If
            Dim fe As GoFormEntity = DirectCast(m_ActiveItem.Tag, GoFormEntity)
            With fe
                txtActiveForm.Text = .FormName

                txtName.Text = .FormName
                txtDesc.Text = .FormDescription
                Dim sp() As String
                cboWFID.Text = ""
                cboTable.Text = ""
                Try
                    Dim x As Integer
                    ' Matching ignores case. If several entries match, the last one stays
                    ' selected.
                    For x = 0 To cboWFID.Items.Count - 1
                        If cboWFID.Items.Item(x).ToString.ToLower = .WorkflowID.ToLower Then cboWFID.SelectedIndex = x
                    Next
                Catch ex As Exception
                    AddGsGOErr("WorkflowWizard", "LoadProps_1", ex.Message)
                End Try
                Try
                    ' OfficeProcess is read as "table|usegps|updatefeatures", with the flags
                    ' parsed by CBool. Missing parts throw and are logged, but the values set
                    ' before the throw remain. For example, "Poles|True" sets the table and GPS,
                    ' then fails on sp(2), and update-features stays unchecked.
                    sp = .OfficeProcess.Split("|"c)
                    cboTable.Text = sp(0)
                    chkUseGPS.Checked = CBool(sp(1))
                    chkUpdateFeatures.Checked = CBool(sp(2))
                Catch ex As Exception
                    AddGsGOErr("WorkflowWizard", "LoadProps_2", ex.Message)
                End Try
            End With
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "LoadProps_3", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The form definition XML is parsed into a DataSet, and each row of its first table becomes a
    ''' grid row, except rows whose third column is "header". Rows with only five columns get "" and
    ''' "No" for the last two cells.
    ''' </summary>
    Private Sub LoadUserDef()
        Try
            Dim ds As DataSet = Nothing
            Dim fde As String = ""
            If m_ActiveItem Is Nothing Then Exit Sub
            ' The grid is cleared before loading, so the empty-definition branch below always
            ' finds no rows and adds the default Group1 row.
            UserDef.Rows.Clear()
            Dim fe As GoFormEntity = DirectCast(m_ActiveItem.Tag, GoFormEntity)
            With fe
                If fe.FormDefinition <> "" Then
                    Dim fr As StringReader = New StringReader(.FormDefinition)

                    ds = New DataSet
                    ds.ReadXml(fr)
                    For Each dr As DataRow In ds.Tables(0).Rows
                        If dr(2).ToString.ToLower <> "header" Then
                            Dim gr As DataGridViewRow = UserDef.Rows(UserDef.Rows.Add)
                            gr.Cells(0).Value = dr(0)
                            gr.Cells(1).Value = dr(1)
                            gr.Cells(2).Value = dr(2)
                            gr.Cells(3).Value = dr(3)
                            gr.Cells(4).Value = dr(4)
                            If dr.Table.Columns.Count > 5 Then
                                gr.Cells(5).Value = dr(5)
                                gr.Cells(6).Value = dr(6)
                            Else
                                gr.Cells(5).Value = ""
                                gr.Cells(6).Value = "No"
                            End If
                            ' Group rows are shown green. For every other row, only the name cell
                            ' turns coral when the name is not in m_FieldList.
                            If dr(2).ToString.ToLower = "group" Then
                                gr.Cells(0).Style.BackColor = Color.LightGreen
                                gr.Cells(1).Style.BackColor = Color.LightGreen
                                gr.Cells(2).Style.BackColor = Color.LightGreen
                                gr.Cells(3).Style.BackColor = Color.LightGreen
                                If gr.Cells.Count > 4 Then
                                    gr.Cells(4).Style.BackColor = Color.LightGreen
                                    gr.Cells(5).Style.BackColor = Color.LightGreen
                                    gr.Cells(6).Style.BackColor = Color.LightGreen
                                End If
                            Else
                                If Not m_FieldList Is Nothing Then
                                    ' Names are matched as whole comma-delimited entries. For
                                    ' example, ",id," is not found inside ",projectid,", so a name
                                    ' that ends another listed name does not count as present.
                                    ' Unmatched names are marked coral.
                                    If ("," & m_FieldList.ToLower).Contains("," & dr(0).ToString.ToLower & ",") = False Then
                                        gr.Cells(0).Style.BackColor = Color.LightCoral
                                    End If
                                Else
                                    ' With no field list at all, every non-group row is marked
                                    ' coral.
                                    gr.Cells(0).Style.BackColor = Color.LightCoral
                                End If

                            End If
                        End If

                    Next
                Else
                    If UserDef.Rows.Count = 0 Then
                        Dim gr As DataGridViewRow = UserDef.Rows(UserDef.Rows.Add)
                        gr.Cells(0).Value = "Group1"
                        gr.Cells(1).Value = "Group1"
                        gr.Cells(2).Value = "Group"
                        gr.Cells(3).Value = ""
                        gr.Cells(0).Style.BackColor = Color.LightGreen
                        gr.Cells(1).Style.BackColor = Color.LightGreen
                        gr.Cells(2).Style.BackColor = Color.LightGreen
                        gr.Cells(3).Style.BackColor = Color.LightGreen
                    End If
                End If
            End With
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "LoadUserDef", ex.Message)
        End Try
    End Sub
    Private Sub FillDisplay()
        ' Assumes m_ActiveItem is set and its Tag holds a GoFormEntity; callers only reach this
        ' after assigning it.
        Dim fe As GoFormEntity = DirectCast(m_ActiveItem.Tag, GoFormEntity)
        LoadProps()
        LoadUserDef()
        ' Switching Dock to Top and back to Fill makes the grid lay itself out again after
        ' reloading.
        UserDef.Dock = DockStyle.Top
        UserDef.Dock = DockStyle.Fill

        GetProjects()
        ' When InUse is 2, the field-editing controls are disabled; any other value enables them.
        If fe.InUse = 2 Then
            butAddField.Enabled = False
            butDeleteField.Enabled = False
            ToolStripDropDownButton1.Enabled = False
        Else
            butAddField.Enabled = True
            butDeleteField.Enabled = True
            ToolStripDropDownButton1.Enabled = True
        End If
    End Sub

    Private Sub lsvForms_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvForms.SelectedIndexChanged
        Try
            If lsvForms.SelectedItems.Count > 0 Then
                If Not m_ActiveItem Is Nothing Then
                    ' Re-selecting the active item does nothing, so its edits are not reloaded.
                    If m_ActiveItem.Index = lsvForms.SelectedItems(0).Index Then Exit Sub
                End If
                ' lsvForms.Tag holds the previously active item, so its check icon can be reset to
                ' the arrow before the new item takes both Tag and m_ActiveItem.
                If Not lsvForms.Tag Is Nothing Then
                    Dim ac As ListViewItem = DirectCast(lsvForms.Tag, ListViewItem)
                    ac.ImageKey = "bluearrow"
                    lsvForms.Tag = Nothing
                    m_ActiveItem = Nothing
                End If
                Dim li As ListViewItem = lsvForms.SelectedItems(0)
                li.ImageKey = "check"
                lsvForms.Tag = li
                m_ActiveItem = li
                ToolStrip4.Enabled = True
                ' A light green item cannot be deleted.
                If li.BackColor = Color.LightGreen Then
                    butDelete.Enabled = False
                Else
                    butDelete.Enabled = True
                End If
                FillDisplay()
                SplitContainer2.Panel2.Enabled = True
                SplitContainer2.Panel1.Enabled = True
                SplitContainer3.Panel1.Enabled = True
                SplitContainer3.Panel2.Enabled = True
            End If
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "lsvForms_SelectedindexChanged", ex.Message)
        End Try
    End Sub

End Class
