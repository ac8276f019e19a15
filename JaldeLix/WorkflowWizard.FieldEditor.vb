' Maintains a workflow wizard's field grid (UserDef) and its table column list (lsvFeature). Grid
' rows are edited through a modal frmEditField, or moved down, or deleted. Moving or deleting a
' row disables butAdd, butDelete, butCopy and lsvForms and enables butCancel, and butCancel_Click
' reverses that and calls FillDisplay. New columns come from a typed name or from a SQLite file's
' schema. Each one is checked against lsvFeature and clsWorkFlows.IsUserColumn, then added to both
' the workflow table and its "Inspection" table. Most handlers send exceptions to AddGsGOErr with
' the method name.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DotSpatial.Projections
Imports System.Drawing
Imports JaldeLix.GalveRio
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form

#Region "Special Column Edit"
    ''' <summary>
    ''' Moves the selected grid row one place down by inserting a blank row two positions below it,
    ''' copying the cell values, and then removing the original. Example with 6 rows and index 3
    ''' selected: the blank row goes in at 5 and gets the values, row 3 is removed, and the copy
    ''' ends at 4, which is SelIndex + 1 and is reselected.
    ''' </summary>
    Private Sub butMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMoveDown.Click
        Try
            If UserDef.SelectedRows.Count > 0 Then
                Dim SelRow As System.Windows.Forms.DataGridViewRow
                Dim SelIndex As Integer
                SelRow = UserDef.SelectedRows(0)
                SelIndex = SelRow.Index
                ' The last row has nowhere to go. Row 0 is also held in place, and
                ' butDeleteField_Click likewise refuses to remove index 0.
                If SelIndex = (UserDef.Rows.Count - 1) Then Exit Sub
                If SelIndex = 0 Then Exit Sub
                ' Inserting at SelIndex + 1 would put the copy above the next row, so the copy
                ' goes at SelIndex + 2 to land below it.
                UserDef.Rows.Insert(SelIndex + 2, 1)
                With SelRow
                    For i As Integer = 0 To SelRow.Cells.Count - 1
                        UserDef.Rows.Item(SelIndex + 2).Cells(i).Value = SelRow.Cells(i).Value
                    Next
                    ' Only cells 0 to 3 carry the row colour: white normally, light green when the
                    ' type cell reads "group".
                    UserDef.Rows.Item(SelIndex + 2).Cells(0).Style.BackColor = Color.White
                    UserDef.Rows.Item(SelIndex + 2).Cells(1).Style.BackColor = Color.White
                    UserDef.Rows.Item(SelIndex + 2).Cells(2).Style.BackColor = Color.White
                    UserDef.Rows.Item(SelIndex + 2).Cells(3).Style.BackColor = Color.White
                    If .Cells(2).Value.ToString.ToLower = "group" Then
                        UserDef.Rows.Item(SelIndex + 2).Cells(0).Style.BackColor = Color.LightGreen
                        UserDef.Rows.Item(SelIndex + 2).Cells(1).Style.BackColor = Color.LightGreen
                        UserDef.Rows.Item(SelIndex + 2).Cells(2).Style.BackColor = Color.LightGreen
                        UserDef.Rows.Item(SelIndex + 2).Cells(3).Style.BackColor = Color.LightGreen
                    End If
                End With
                ' Removing the original shifts every later row up by one, so the copy now sits at
                ' SelIndex + 1.
                UserDef.Rows.RemoveAt(SelIndex)
                UserDef.Rows(SelIndex + 1).Selected = True
                UserDef.CurrentCell = UserDef.Rows(SelIndex + 1).Cells(0)
            End If
            ' These control changes sit outside the selection check and run even when nothing was
            ' selected, but the early Exit Sub for the first and last rows skips them.
            butAdd.Enabled = False
            butDelete.Enabled = False
            butCopy.Enabled = False
            lsvForms.Enabled = False
            butCancel.Enabled = True
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "butMoveDown_click", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Grid columns used here are 0 name, 1 prompt, 2 type, 3 comma-separated list values, 5
    ''' default and 6 the flag "Yes", "No" or "Readonly". Column 4 is never read or written. The row
    ''' is copied into frmEditField, shown modally, and written back only when the dialog is not
    ''' cancelled.
    ''' </summary>
    Private Sub EditFieldRow(ByVal argRow As Integer)
        Try
            Dim fld As GalveRio.GoFormEntity
            Dim frmEditField As New frmEditField
            Dim gvRow As DataGridViewRow
            gvRow = UserDef.Rows.Item(argRow)
            ' The active form list item's Tag must hold a GoFormEntity; only its InUse value is
            ' read, to lock fields below.
            fld = CType(m_ActiveItem.Tag, GalveRio.GoFormEntity)
            Dim arrWords() As String
            Dim strIn As String
            ' A row with no type is presented as "Text".
            frmEditField.cboType.Text = "Text"

            If (gvRow.Cells(2).Value Is Nothing) = False Then
                frmEditField.cboType.Text = gvRow.Cells(2).Value
            End If

            If (gvRow.Cells(0).Value Is Nothing) = False Then
                frmEditField.txtName.Text = gvRow.Cells(0).Value
            End If

            If (gvRow.Cells(1).Value Is Nothing) = False Then
                frmEditField.txtPrompt.Text = gvRow.Cells(1).Value
            End If

            If (gvRow.Cells(5).Value Is Nothing) = False Then
                ' A DBNull default is replaced by "" in the grid cell itself, so the row changes
                ' even if the dialog is later cancelled. The same happens with "No" for column 6.
                If IsDBNull(gvRow.Cells(5).Value) = True Then
                    gvRow.Cells(5).Value = ""
                End If
                frmEditField.txtDefault.Text = gvRow.Cells(5).Value
            End If

            If (gvRow.Cells(6).Value Is Nothing) = False Then
                If IsDBNull(gvRow.Cells(6).Value) = True Then
                    gvRow.Cells(6).Value = "No"
                End If
                ' "no" and any unrecognised value leave both check boxes unchecked.
                Select Case gvRow.Cells(6).Value.ToString.ToLower
                    Case "yes"
                        frmEditField.CheckBox2.Checked = True
                    Case "no"
                    Case "readonly"
                        frmEditField.CheckBox1.Checked = True
                End Select
            End If

            strIn = ""
            If (gvRow.Cells(3).Value Is Nothing) = False Then
                arrWords = gvRow.Cells(3).Value.ToString.Split(",")
                strIn = gvRow.Cells(3).Value.ToString
            Else
                arrWords = "".Split(",")
            End If

            ' This exact list, compared case-insensitively, is shown as the single type "List -
            ' Yes,No,NA" and its items are not loaded. Any other list is split on commas and empty
            ' pieces are dropped, so "a,,b" loads the two items a and b.
            If strIn.ToLower = "na;na,yes;yes,no;no" Then
                frmEditField.cboType.Text = "List - Yes,No,NA"
            Else
                strIn = ""
                For Each s As String In arrWords
                    strIn = s
                    If strIn <> "" Then
                        frmEditField.ListBox1.Items.Add(strIn)
                    End If
                Next
            End If


            ' For a form marked in use, the field name is locked, and a date field's type is
            ' locked as well. The dialog title gets " (In Use)" appended.
            If fld.InUse = 1 Then
                If frmEditField.cboType.Text.ToLower = "date" Then
                    frmEditField.txtName.Enabled = False
                    frmEditField.cboType.Enabled = False
                    frmEditField.Text = frmEditField.Text & " (In Use)"
                Else
                    frmEditField.txtName.Enabled = False
                    frmEditField.Text = frmEditField.Text & " (In Use)"
                End If

            End If


            frmEditField.ODBC = m_ODBC
            frmEditField.ShowDialog()
            If frmEditField.Cancel = False Then
                gvRow.Cells(0).Value = frmEditField.txtName.Text
                gvRow.Cells(1).Value = frmEditField.txtPrompt.Text
                gvRow.Cells(2).Value = frmEditField.cboType.Text
                ' The list cell is cleared first, so only the two list types below ever store list
                ' values.
                gvRow.Cells(3).Value = ""
                gvRow.Cells(5).Value = frmEditField.txtDefault.Text
                ' If both boxes are checked, "Yes" wins over "Readonly".
                If frmEditField.CheckBox2.Checked = True Then
                    gvRow.Cells(6).Value = "Yes"
                ElseIf frmEditField.CheckBox1.Checked = True Then
                    gvRow.Cells(6).Value = "Readonly"
                Else
                    gvRow.Cells(6).Value = "No"
                End If

                strIn = ""
                ' Items are joined with trailing commas and the last one is trimmed. For example,
                ' items a and b give "a,b," and then "a,b".
                If frmEditField.cboType.Text.ToLower = "list" Then
                    For Each Item As String In frmEditField.ListBox1.Items
                        If Item <> "" Then
                            strIn = strIn + Item + ","
                        End If
                    Next
                    strIn = strIn.TrimEnd(",")
                    gvRow.Cells(3).Value = strIn
                End If

                ' The preset yes/no/NA type is stored as plain "List" with the list box contents.
                ' strIn is still "" here because the type cannot also be "list".
                If frmEditField.cboType.Text.ToLower = "list - yes,no,na" Then
                    gvRow.Cells(2).Value = "List"
                    For Each Item As String In frmEditField.ListBox1.Items
                        If Item <> "" Then
                            strIn = strIn + Item + ","
                        End If
                    Next
                    strIn = strIn.TrimEnd(",")
                    gvRow.Cells(3).Value = strIn
                End If

                ' Recolours the edited row the same way butMoveDown_Click does, in case the type
                ' changed to or from "group".
                gvRow.Cells(0).Style.BackColor = Color.White
                gvRow.Cells(1).Style.BackColor = Color.White
                gvRow.Cells(2).Style.BackColor = Color.White
                gvRow.Cells(3).Style.BackColor = Color.White
                If frmEditField.cboType.Text.ToLower = "group" Then
                    gvRow.Cells(0).Style.BackColor = Color.LightGreen
                    gvRow.Cells(1).Style.BackColor = Color.LightGreen
                    gvRow.Cells(2).Style.BackColor = Color.LightGreen
                    gvRow.Cells(3).Style.BackColor = Color.LightGreen
                End If

            End If
            frmEditField.Dispose()
            frmEditField = Nothing

        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "EditFieldRow", ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Double-clicking a cell or a row header opens the editor for that row.
    ''' </summary>
    Private Sub UserDef_CellMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles UserDef.CellMouseDoubleClick
        EditFieldRow(e.RowIndex)
    End Sub
    Private Sub UserDef_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles UserDef.RowHeaderMouseDoubleClick
        EditFieldRow(e.RowIndex)
    End Sub
    ''' <summary>
    ''' Removes the selected row unless it is row 0. The controls are switched into the pending
    ''' state only when a row was actually removed.
    ''' </summary>
    Private Sub butDeleteField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteField.Click
        Try
            If UserDef.SelectedRows.Count > 0 Then
                If UserDef.SelectedRows(0).Index > 0 Then
                    UserDef.Rows.Remove(UserDef.SelectedRows(0))
                    butAdd.Enabled = False
                    butDelete.Enabled = False
                    butCopy.Enabled = False
                    lsvForms.Enabled = False
                    butCancel.Enabled = True
                End If
            End If
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "butDeleteField_Click_1", ex.Message)
        End Try
    End Sub


#End Region
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Leaves the pending state set by the move and delete handlers, restoring the form list and
    ''' add, delete and copy buttons, then rebuilds the display through FillDisplay.
    ''' </summary>
    Private Sub butCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        butAdd.Enabled = True
        butDelete.Enabled = True
        butCopy.Enabled = True
        lsvForms.Enabled = True
        butCancel.Enabled = False
        FillDisplay()
    End Sub

    ''' <summary>
    ''' Creates a new form record for the workflow table named in txtWFTable, so an empty name does
    ''' nothing. The record is added under a fresh GUID and read back. Defaults are then set, and
    ''' the record is updated and read back again, so the list item's Tag holds the stored entity.
    ''' With table "Hydrants", WorkflowID becomes WebID &amp; ".Hydrants" and OfficeProcess becomes
    ''' "Simple WF:vwHydrants|False|False".
    ''' </summary>
    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click
        If txtWFTable.Text = "" Then
            Exit Sub
        End If
        Try
            Dim newGuid As Guid
            Dim newID As String
            newGuid = Guid.NewGuid
            newID = newGuid.ToString

            ' If AddGoForm or the first query fails, nothing is shown. A message appears only when
            ' UpdateGoForm fails.
            If g_Blob.AddGoForm(g_Blob.GoUser.WebID, newID) = True Then
                Dim newForm As GoFormEntity
                Dim newItem As ListViewItem
                newForm = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, newID)
                If newForm Is Nothing = False Then
                    newForm.FormName = "NewForm-" & newForm.FormID
                    newForm.FormDefinition = ""
                    newForm.WorkflowID = g_Blob.GoUser.WebID & "." & txtWFTable.Text
                    newForm.OfficeProcess = "Simple WF:vw" & txtWFTable.Text & "|False|False"
                    newForm.InUse = 0
                    If g_Blob.UpdateGoForm(newForm) = True Then
                        newForm = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, newID)
                        newItem = lsvForms.Items.Add(newForm.FormName)
                        newItem.ImageKey = "bluearrow"
                        newItem.Tag = newForm
                        ' The item's Name is the FormID, so the list can later be looked up by
                        ' form ID.
                        newItem.Name = newForm.FormID
                        newItem.Selected = True
                    Else
                        MsgBox("Unable to complete process ")
                    End If
                End If
            End If

        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "butAdd_Click_1", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Adds a user column typed in frmAddColumn. flgLoading is held True for the whole handler, and
    ''' the column list is refreshed at the end even when the dialog was cancelled.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddColumn.Click
        flgLoading = True
        Dim frmAdd As New frmAddColumn
        frmAdd.ShowDialog()
        Dim newItem As ListViewItem
        Dim colName As String
        Dim wf As clsWorkFlows
        If Not frmAdd.Cancel Then
            colName = frmAdd.txtColname.Text
            ' Spaces, commas and hyphens are removed, so "Pipe Size-2" becomes "PipeSize2".
            colName = colName.Replace(" ", "")
            colName = colName.Replace(",", "")
            colName = colName.Replace("-", "")
            wf = New clsWorkFlows
            ' Items are named with the lower-cased column name, and a lookup of a missing key
            ' returns Nothing, which is what makes the duplicate check work.
            newItem = lsvFeature.Items(colName.ToLower)
            If newItem Is Nothing Then
                If wf.IsUserColumn(colName) Then
                    newItem = lsvFeature.Items.Add(colName)
                    newItem.Name = colName.ToLower
                    ' SubItems(1) holds the type and SubItems(2) holds the width; AddField reads
                    ' them back from there.
                    newItem.SubItems.Add(frmAdd.ComboBox1.Text)
                    newItem.SubItems.Add(frmAdd.txtWidth.Text)
                    newItem.Checked = True
                    ' The same column is added to both the workflow table and its "Inspection"
                    ' table, so the two keep matching columns.
                    wf.AddField(m_ODBC.CS, txtWFTable.Text, newItem.Text, newItem.SubItems(1).Text, newItem.SubItems(2).Text)
                    wf.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", newItem.Text, newItem.SubItems(1).Text, newItem.SubItems(2).Text)
                    wf = Nothing
                    SaveViews()
                Else
                    ShowMessageGo(False, "Column name is protected")
                End If
            Else
                ShowMessageGo(False, "Column name in use")
            End If
        End If
        frmAdd.Dispose()
        frmAdd = Nothing
        flgLoading = False
        butRefreshColumns_Click(butRefreshColumns, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Moves the selected column up one place by cloning it, removing the original and inserting
    ''' the clone at the index before. SaveViews runs even when nothing moved.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMoveColUp.Click
        flgLoading = True
        Dim selIndex As Integer
        Dim selItem As ListViewItem
        If lsvFeature.SelectedItems.Count <> 0 Then
            selItem = lsvFeature.SelectedItems(0)
            If selItem.Index <> 0 Then
                selIndex = selItem.Index
                selItem = CType(selItem.Clone, ListViewItem)
                lsvFeature.Items.Remove(lsvFeature.SelectedItems(0))
                lsvFeature.Items.Insert(selIndex - 1, selItem)
                selItem.Selected = True
            End If
        End If
        SaveViews()
        flgLoading = False
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPickoptions.Click
        If lsvFeature.SelectedItems.Count <> 0 Then
            EditODBCOptions(lsvFeature.SelectedItems(0).Text)
        End If
    End Sub

    ''' <summary>
    ''' Shows and updates a column's option string and alias, but only when GetODBCFieldOption2
    ''' reports the column as found.
    ''' </summary>
    Private Sub EditODBCOptions(ByVal colName As String)
        Dim flgFound As Boolean = False
        Dim strAlias As String
        Dim flgOther As Boolean = False
        strAlias = ""
        Dim strOption As String = ""
        strOption = GetODBCFieldOption2(m_ODBC.CS, colName, flgFound, flgOther, strAlias)
        Dim frmOptions As frmODBCFieldOptions
        If flgFound Then
            frmOptions = New frmODBCFieldOptions
            frmOptions.txtAlias.Text = strAlias
            ' Option strings map to fOption codes: empty 0, pickfile 1, pickfolder 2, pickstreet
            ' 3, pickintersection 4, pickaddress 5, getlocation 7, comment 8 and pickdate 9. Any
            ' other text is treated as a value list, code 6, and shown in txtList.
            Select Case strOption.ToLower
                Case ""
                    frmOptions.fOption = 0
                    frmOptions.RadioButton7.Checked = True
                Case "<pickfile>"
                    frmOptions.fOption = 1
                    frmOptions.RadioButton1.Checked = True
                Case "<pickfolder>"
                    frmOptions.fOption = 2
                    frmOptions.RadioButton2.Checked = True
                Case "<pickstreet>"
                    frmOptions.fOption = 3
                    frmOptions.RadioButton3.Checked = True
                Case "<pickintersection>"
                    frmOptions.fOption = 4
                    frmOptions.RadioButton4.Checked = True
                Case "<pickaddress>"
                    frmOptions.fOption = 5
                    frmOptions.RadioButton5.Checked = True
                Case "<getlocation>"
                    frmOptions.fOption = 7
                    frmOptions.RadioButton8.Checked = True
                Case "<pickdate>"
                    frmOptions.fOption = 9
                    frmOptions.RadioButton10.Checked = True
                Case "<comment>"
                    frmOptions.fOption = 8
                    frmOptions.RadioButton9.Checked = True
                Case Else
                    frmOptions.fOption = 6
                    frmOptions.RadioButton6.Checked = True
                    frmOptions.txtList.Text = strOption
            End Select
            frmOptions.SetColumn(colName, "list", colName)
            frmOptions.ShowDialog()
            If Not frmOptions.Cancel Then
                ' The reverse mapping must stay in step with the one above. For example,
                ' "<pickstreet>" loads as 3 and saves back as "<pickstreet>". A code outside 0 to
                ' 9 leaves the loaded option unchanged.
                Select Case frmOptions.fOption
                    Case 0
                        strOption = ""
                    Case 1
                        strOption = "<pickfile>"
                    Case 2
                        strOption = "<pickfolder>"
                    Case 3
                        strOption = "<pickstreet>"
                    Case 4
                        strOption = "<pickintersection>"
                    Case 5
                        strOption = "<pickaddress>"
                    Case 7
                        strOption = "<getlocation>"
                    Case 6
                        strOption = frmOptions.txtList.Text
                    Case 8
                        strOption = "<comment>"
                    Case 9
                        strOption = "<pickdate>"
                End Select
                strAlias = frmOptions.txtAlias.Text
                UpdateODBCFieldOption2(m_ODBC.CS, colName, strOption, strAlias)
            End If
            frmOptions.Dispose()
            frmOptions = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns True unless frmMessage reports Cancel. With argYesNo set, the two buttons are
    ''' relabelled Yes and No. The callers in this class ignore the result.
    ''' </summary>
    Private Function ShowMessageGo(ByVal argYesNo As Boolean, ByVal argMsg As String) As Boolean
        Dim frmMsg As New frmMessage
        Dim flgResult As Boolean = False
        frmMsg.label1.Text = argMsg
        If argYesNo Then
            frmMsg.Button2.Text = "Yes"
            frmMsg.Button1.Text = "No"
        End If
        frmMsg.ShowDialog()
        If frmMsg.Cancel Then
            flgResult = False
        Else
            flgResult = True
        End If
        frmMsg.Dispose()
        frmMsg = Nothing
        Return flgResult
    End Function

    ''' <summary>
    ''' Imports chosen columns from a SQLite file whose table has the same name as the file. For
    ''' example, "Hydrants.sqlite" is read as table "hydrants". Picked columns are added like a
    ''' typed column, but names are not cleaned, skipped duplicates or protected names get no
    ''' message, and SaveViews is not called.
    ''' </summary>
    Private Sub ImportSQLite()
        Dim strFileName As String
        Dim strFilePath As String
        Dim ofd As OpenFileDialog
        Dim newItem As ListViewItem
        Dim strFile As String
        Dim strTable As String
        Dim dt As DataTable
        Dim ds As DataSet
        Dim frmPick As frmPickTable
        Dim col As DataColumn
        Dim strWidth As String
        Dim wf As clsWorkFlows
        Dim colName As String
        Dim strItem As String
        Dim arrParts() As String
        Try
            ofd = New OpenFileDialog
            With ofd
                .Filter = "SQLite files (*.sqlite)|*.sqlite"
                .FilterIndex = 1
                .Title = "Pick Source File"
                .Multiselect = False
            End With
            strTable = ""
            strFile = ""
            If ofd.ShowDialog <> DialogResult.Cancel Then
                strFile = ofd.FileName
                GetFileName(strFile, strFileName, strFilePath)
                strTable = strFileName.ToLower.Replace(".sqlite", "")
                If strTable <> "" Then
                    frmPick = New frmPickTable
                    frmPick.Text = "Select Columns..."
                    frmPick.ListBox1.SelectionMode = SelectionMode.MultiExtended
                    ' Doubling any double quote keeps the file-derived table name a single quoted
                    ' SQL identifier.
                    ds = GetSQLiteDataSetSchema(strFile, "select * from """ & strTable.Replace("""", """""") & """", strTable)
                    If Not ds Is Nothing Then
                        dt = ds.Tables(0)
                        For Each col In dt.Columns
                            ' Columns whose caption starts with "wkt_" are never offered.
                            If Not col.Caption.ToLower.StartsWith("wkt_") Then
                                strWidth = ""
                                ' Widths above 250 are capped, so a MaxLength of 1000 becomes
                                ' "250". A column with no length limit has a MaxLength of -1 and
                                ' passes through as "-1".
                                If col.MaxLength > 250 Then
                                    strWidth = "250"
                                Else
                                    strWidth = col.MaxLength.ToString
                                End If
                                ' Only string, integer, double and date column types are offered;
                                ' columns of any other type are left out of the list.
                                Select Case col.DataType.Name.ToLower
                                    Case "string"
                                        frmPick.ListBox1.Items.Add(col.Caption & ",string," & strWidth)
                                    Case "integer", "int32", "int64"
                                        frmPick.ListBox1.Items.Add(col.Caption & ",integer," & strWidth)
                                    Case "double"
                                        frmPick.ListBox1.Items.Add(col.Caption & ",double," & strWidth)
                                    Case "date", "datetime"
                                        frmPick.ListBox1.Items.Add(col.Caption & ",datetime," & strWidth)
                                End Select
                            End If
                        Next
                        frmPick.ShowDialog()
                        If Not frmPick.Cancel Then
                            wf = New clsWorkFlows
                            For Each strItem In frmPick.ListBox1.SelectedItems
                                ' Each list entry has the form "name,type,width" and is split back
                                ' into those three parts here.
                                arrParts = strItem.Split(",")
                                colName = arrParts(0)
                                newItem = lsvFeature.Items(colName.ToLower)
                                If newItem Is Nothing Then
                                    If wf.IsUserColumn(colName) Then
                                        newItem = lsvFeature.Items.Add(colName)
                                        newItem.Name = colName.ToLower
                                        newItem.SubItems.Add(arrParts(1))
                                        newItem.SubItems.Add(arrParts(2))
                                        newItem.Checked = True
                                        ' Each picked column that is new and not protected is
                                        ' added to both the workflow table and its "Inspection"
                                        ' table.
                                        wf.AddField(m_ODBC.CS, txtWFTable.Text, newItem.Text, newItem.SubItems(1).Text, newItem.SubItems(2).Text)
                                        wf.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", newItem.Text, newItem.SubItems(1).Text, newItem.SubItems(2).Text)
                                    End If
                                End If
                            Next
                            wf = Nothing
                        End If
                    End If
                    frmPick.Dispose()
                    frmPick = Nothing
                End If
            End If
            ofd.Dispose()
            ofd = Nothing
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "ImportSQLite", ex.Message)
            ' Errors here are logged and also shown to the user.
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

End Class
