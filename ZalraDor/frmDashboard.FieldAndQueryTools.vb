' Backs several maintenance tools on the dashboard form: a print export, a bulk field editor, a
' free SQL box, related workflow records, linked media and address splitting. The print path
' writes a one-row XML dataset and an optional logo into a temporary printing folder, then raises
' SaveGridImage for the grid. In the field editor, TreeView2 chooses a table and column, Button5
' builds a preview of current and new values, and Button6 writes the new values back by gsid.
' Button6 is enabled only at the end of a successful preview, and any change to the option or
' value disables it again. The SQL box keeps one text per tab in the tab's Tag and routes the text
' by its leading keyword.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Xml
Imports System.Data.Odbc

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Returns quietly when there is no grid object or grid. Any exception is swallowed, so a
	''' failure at any step leaves the printing folders partly prepared and shows no message.
	''' </summary>
	Private Sub PrintGrid()
		Try

            If nObj Is Nothing Then Return
            If nObj.Grid Is Nothing Then Return

            Dim ds As New DataSet
            ds.Tables.Add("results")
            ds.Tables(0).Columns.Add("Field", GetType(String))
            Dim dt As DataTable = ds.Tables(0)

            ' Runs once (0 To 0) and adds a single Value1 column; an upper bound of 2 would add
            ' Value1, Value2 and Value3.
            For x As Integer = 0 To 0
                ds.Tables(0).Columns.Add("Value" & (x + 1), GetType(String))
            Next

            Dim imagefolder As String = ""


            Dim printfolder As String = CheckforSlash(g_RootData) & "common\Printing"
            Dim tempprintfolder As String = CheckforSlash(g_RootData) & "_Temp\Printing"

            CreateFolder(printfolder)
            printfolder = printfolder
            CreateFolder(printfolder)
            CreateFolder(tempprintfolder)

            ' Emptied on every print, so files from an earlier print do not remain beside the new
            ' XML and image.
            ClearFolder(tempprintfolder)

            Dim dr As DataRow
            dr = ds.Tables(0).Rows.Add()
            ' The columns were added as "Field" and "Value1". Name lookup on a DataRow falls back
            ' to a case-insensitive match, so "field" and "value1" resolve to them.
            dr.Item("field") = "Print Grid..."
            dr.Item("value1") = ""

            ds.AcceptChanges()
            ' Writes the schema with the data, so the single row is written as string columns
            ' named Field and Value1.
            ds.WriteXml(tempprintfolder & "\PrintFeature.xml", XmlWriteMode.WriteSchema)

            If System.IO.File.Exists(printfolder & "\" & "genericlogo.png") = True Then
                ' The True argument overwrites a logo already copied by an earlier print.
                System.IO.File.Copy(printfolder & "\" & "genericlogo.png", tempprintfolder & "\" & "genericlogo.png", True)
            End If


            ' Raised last, once the XML and logo are already in the temporary folder, with the
            ' path where the grid image should be saved.
            RaiseEvent SaveGridImage(nObj.Grid, tempprintfolder & "\" & "1_img1.png")
        Catch ex As Exception

        End Try
	End Sub

    Private Sub GridImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridImageToolStripMenuItem.Click
        PrintGrid()
    End Sub

    ''' <summary>
    ''' Level 0 and level 1 nodes reset the editor and clear the reference list. Level 1 nodes
    ''' (tables) load their columns through GetColumnList only while they have no children, so
    ''' selecting a table again does not add its columns twice. Deeper nodes are columns: the node's
    ''' Name becomes txtColumn and the parent's Text becomes txtTable.
    ''' </summary>
    Private Sub TreeView2_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView2.AfterSelect
        ' Cleared on every selection, so an update can only follow a preview made for the column
        ' now selected.
        Button6.Enabled = False
        Select Case e.Node.Level
            Case 0
                TextBox2.Text = ""
                txtColumn.Text = ""
                txtTable.Text = ""
                Button5.Enabled = False
                Button6.Enabled = False

                cboReference.Text = ""
                cboReference.Items.Clear()

            Case 1
                TextBox2.Text = ""
                txtColumn.Text = ""
                txtTable.Text = ""
                Button5.Enabled = False
                Button6.Enabled = False

                cboReference.Text = ""
                cboReference.Items.Clear()

                If e.Node.Nodes.Count = 0 Then
                    GetColumnList(e.Node)
                End If

            Case Else
                txtColumn.Text = e.Node.Name
                txtTable.Text = e.Node.Parent.Text
                Button5.Enabled = True
                Button6.Enabled = False

                ' Kept before the list is cleared and restored after the refill. A reference
                ' column chosen earlier stays selected when another column of the same table is
                ' picked.
                Dim tValue As String = cboReference.Text

                cboReference.Items.Clear()
                ' The reference list holds the Name of every sibling column under the same table
                ' node, including the selected column itself.
                For Each columnNode In e.Node.Parent.Nodes
                    cboReference.Items.Add(columnNode.name)
                Next
                Try
                    cboReference.Text = tValue
                Catch ex As Exception

                End Try

                ' Falls back to the first editing option when none is chosen, so the preview
                ' always has a mode.
                If cboOption.Text = "" Then cboOption.SelectedIndex = 0
        End Select
    End Sub

    ''' <summary>
    ''' Builds the preview table with the columns gsid, Current, NewValue and Reference from every
    ''' row of txtTable, so the source table must have a gsid column. Any exception is swallowed,
    ''' which leaves the grid empty and Button6 disabled.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Button6.Enabled = False
        DataGridView2.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()


        Try
            Dim tSql As String = ""
            Dim cnObj As New clsCN
            Dim ds As New DataSet
            Dim dTable As DataTable = ds.Tables.Add
            dTable.Columns.Add("gsid", GetType(Integer))
            dTable.Columns.Add("Current", GetType(String))
            dTable.Columns.Add("NewValue", GetType(String))
            dTable.Columns.Add("Reference", GetType(String))

            Dim tDsn As String
            tDsn = "dsn=gsgocmcloud"
            tSql = "select * from " & txtTable.Text & " "
            If tSql <> "" Then
                If TextBox2.Text <> "" Then
                    ' TextBox2 is appended as a WHERE condition exactly as typed. For example,
                    ' status = 'A' gives "select * from T  where status = 'A'".
                    tSql &= " where " & TextBox2.Text
                End If

                Dim dsTest As DataSet = cnObj.modGetOdbcDataSet(tDsn, tSql, "temp", "")
                Dim dTable1 As DataTable = dsTest.Tables(0)
                For Each dr1 As DataRow In dTable1.Rows
                    Dim dr As DataRow = dTable.Rows.Add()
                    dr.Item(0) = dr1("gsid")

                    If Not IsDBNull(dr1(txtColumn.Text)) Then
                        dr.Item(1) = dr1(txtColumn.Text)
                    Else
                        ' Null values are shown as the "<null>" marker. Button6 skips any row
                        ' whose NewValue is that marker.
                        dr.Item(1) = "<null>"
                    End If

                    If cboReference.Text <> "" Then
                        If Not IsDBNull(dr1(cboReference.Text)) Then
                            dr.Item(3) = dr1.Item(cboReference.Text)
                        Else
                            dr.Item(3) = "<null>"
                        End If
                    End If


                    Dim sNew As String = ""

                    Select Case cboOption.Text.ToLower
                        Case "replace current value"
                            ' A value wrapped in brackets copies another column of the same row.
                            ' For example, [gsstreet] sets NewValue to that row's gsstreet, or to
                            ' "<null>" when it is null. Text such as "[abc" without a closing
                            ' bracket is used literally. All brackets are removed, not only the
                            ' outer pair.
                            If txtValue.Text.StartsWith("[") = True Then
                                If txtValue.Text.EndsWith("]") Then
                                    sNew = txtValue.Text.Replace("[", "")
                                    sNew = sNew.Replace("]", "")
                                    If Not IsDBNull(dr1(sNew)) Then
                                        dr.Item(2) = dr1(sNew)
                                    Else
                                        dr.Item(2) = "<null>"
                                    End If

                                Else
                                    dr.Item(2) = txtValue.Text
                                End If
                            Else
                                dr.Item(2) = txtValue.Text
                            End If
                        ' Upper case and find and replace keep the "<null>" marker of a null value, so Update
                        ' skips that row.
                        Case "make upper case"
                            dr.Item(2) = If(IsDBNull(dr1(txtColumn.Text)), "<null>", dr.Item(1).ToString.ToUpper)
                        ' A null row already holds "<null>" in Current, and lower-casing leaves
                        ' "<null>" unchanged, so null rows are skipped here as well.
                        Case "make lower case"
                            dr.Item(2) = dr.Item(1).ToString.ToLower
                        Case "find and replace (findstring|replacestring)"
                            ' Split on "|": "Rd|Road" replaces "Rd" with "Road", and anything
                            ' after a second "|" is ignored. Text with no "|" has no second
                            ' element. The outer handler catches the resulting exception, and the
                            ' whole preview then ends with no grid.
                            Dim findReplace() As String = txtValue.Text.Split("|")
                            dr.Item(2) = If(IsDBNull(dr1(txtColumn.Text)), "<null>", dr.Item(1).ToString.Replace(findReplace(0), findReplace(1)))
                    End Select

                Next
                ' This DataTable is what Button6 reads back from DataSource to learn the gsid and
                ' new value of each row.
                DataGridView2.DataSource = dTable
                Button6.Enabled = True
            End If
        Catch ex As Exception

        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' After confirmation, the split container is disabled and the preview is rerun, so the rows
    ''' written match the current text boxes and not an older grid. Each write sets the column to a
    ''' quoted value keyed by gsid. The preview is rerun afterwards so the grid shows the stored
    ''' values. Failures are only flagged, and the message shown uses m_LastErr.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If MsgBox("Are you sure you want to update?? This can't be undone.", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then
            Exit Sub
        End If

        SplitContainer5.Enabled = False
        Call Button5_Click(Button5, New System.EventArgs)
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()

        m_LastErr = Nothing

        Try
            Dim tSql As String = ""
            Dim ds As New DataSet
            Dim cnObj As New clsCN
            Dim dt As DataTable = ds.Tables.Add
            ' The empty table just added is replaced by the preview DataTable bound by Button5.
            dt = DataGridView2.DataSource

            Dim bAnyErrors As Boolean = False

            For Each dr As DataRow In dt.Rows
                ' Rows holding the marker are not written. A literal new value of "<null>" typed
                ' by the user is skipped the same way.
                If dr.Item(2) <> "<null>" Then
                    Dim sSQL As String = ""

                    ' Quotes are doubled, so O'Brien is written as 'O''Brien'. The gsid comes from
                    ' the preview row, not from the grid selection.
                    sSQL = "update " & txtTable.Text & " set " & txtColumn.Text & "='" & dr(2).ToString.Replace("'", "''") & "' where gsid = " & dr.Item(0)
                    If Not UpdateODBCTable("dsn=gsgocmcloud", txtTable.Text, sSQL) Then
                        bAnyErrors = True
                    End If
                End If
            Next
            Call Button5_Click(Button5, New System.EventArgs)

            If bAnyErrors Then
                MsgBox("Update complete... Errors occurred during update" & vbCrLf & m_LastErr.Message)
            Else
                MsgBox("Update complete... No errors")
            End If

        Catch ex As Exception
            MsgBox("error: " & ex.Message)
        End Try
        Me.Cursor = Cursors.Default
        SplitContainer5.Enabled = True
    End Sub

    ''' <summary>
    ''' Dispatches on the leading keyword without regard to case. " select" with a leading space, or
    ''' a query starting with WITH, does not match and goes to RunQuery as a non-query command.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        txtSQLMsg.Text = ""
        DataGridView3.DataSource = Nothing
        Dim sSql As String

        sSql = txtSQL.Text
        If sSql.ToLower.StartsWith("select") Then
            RunSelectQuery()
        ElseIf sSql.ToLower.StartsWith("delete") Then
            RunDeleteQuery()
        ElseIf sSql.ToLower.StartsWith("update") Then
            RunUpdateQuery()
        Else
            RunQuery()
        End If

    End Sub

    ''' <summary>
    ''' Runs the text against g_CN and binds the first table. The message shows the row count, or
    ''' notes that no dataset came back.
    ''' </summary>
    Private Sub RunSelectQuery()
        Dim cn As New clsCN
        Dim ds As DataSet

        DataGridView3.DataSource = Nothing

        Try
            ds = cn.modGetOdbcDataSet(g_CN, txtSQL.Text, "tmp", "")
            If Not ds Is Nothing Then
                DataGridView3.DataSource = ds.Tables(0)
                txtSQLMsg.Text = "Select; Returned Rows = " & ds.Tables(0).Rows.Count
            Else
                txtSQLMsg.Text = "Select; Dataset is nothing"
            End If

        Catch ex As Exception
            txtSQLMsg.Text = "Select; Dataset is nothing; Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Executes the text as a non-query but does not show how many rows were affected. On success
    ''' txtSQLMsg stays empty, since Button1 cleared it.
    ''' </summary>
    Private Sub RunDeleteQuery()
        Dim oCmd As OdbcDataAdapter = New OdbcDataAdapter()
        Dim cn As New clsCN
        Dim tCn As OdbcConnection = New OdbcConnection(cn.GetConnectionString(g_CN))

        Try
            tCn.Open()

            oCmd.DeleteCommand = tCn.CreateCommand

            oCmd.DeleteCommand.CommandText = txtSQL.Text
            oCmd.DeleteCommand.ExecuteNonQuery()

            tCn.Close()
            tCn.Dispose()
        Catch ex As Exception
            txtSQLMsg.Text = "Delete; Error: " & ex.Message
            tCn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Errors from executing the command are labelled "Update;" in the message. A failure to open
    ''' the connection is swallowed and leaves the message empty.
    ''' </summary>
    Private Sub RunQuery()
        Dim cn As New clsCN
        Dim tCn As OdbcConnection = New OdbcConnection(cn.GetConnectionString(g_CN))

        Try
            tCn.Open()
            Try
                Dim cmd As New OdbcCommand(txtSQL.Text, tCn)
                Dim count As Integer
                count = cmd.ExecuteNonQuery()
                txtSQLMsg.Text = "Query; Number of rows affected: " & count
            Catch ex As Exception
                txtSQLMsg.Text = "Update; Error: " & ex.Message
            End Try
            tCn.Close()
            tCn.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Works like RunDeleteQuery but reports the affected row count returned by ExecuteNonQuery.
    ''' </summary>
    Private Sub RunUpdateQuery()
        Try
            Dim oCmd As OdbcDataAdapter = New OdbcDataAdapter()
            Dim cn As New clsCN
            Dim tCn As OdbcConnection = New OdbcConnection(cn.GetConnectionString(g_CN))
            Dim iRows As Integer
            Try
                tCn.Open()

                oCmd.UpdateCommand = tCn.CreateCommand

                oCmd.UpdateCommand.CommandText = txtSQL.Text
                iRows = oCmd.UpdateCommand.ExecuteNonQuery()

                tCn.Close()
                tCn.Dispose()
                txtSQLMsg.Text = "Update; Number of rows affected: " & iRows
            Catch ex As Exception
                txtSQLMsg.Text = "Update; Error: " & ex.Message
                tCn.Dispose()
            End Try
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' One txtSQL box is moved onto whichever tab is selected and loaded from that tab's Tag.
    ''' Setting Text fires txtSQL_TextChanged, which writes the same text back into the new tab's
    ''' Tag.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.SelectedIndexChanged
        cboUserSQL.Items.Clear()

        Dim tPage As TabPage = TabControl2.SelectedTab
        txtSQL.Parent = tPage
        If Not tPage.Tag Is Nothing Then
            txtSQL.Text = tPage.Tag
        Else
            txtSQL.Text = ""
        End If
    End Sub

    Private Sub TabControl2_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl2.TabIndexChanged

    End Sub

    Private Sub txtSQLMsg_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSQLMsg.TextChanged

    End Sub

    ''' <summary>
    ''' Every edit is stored in the current tab's Tag, so switching back to a tab restores its text.
    ''' </summary>
    Private Sub txtSQL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSQL.TextChanged
        Dim tPage As TabPage = TabControl2.SelectedTab
        tPage.Tag = txtSQL.Text
    End Sub

    Private Sub frmDashboard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Errors are swallowed so that sending usage never stops the form from closing.
            SendGsGOUsage()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmDashboard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Fires on a change of the selected option and forces a new preview before any update.
    ''' </summary>
    Private Sub cboOption_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOption.SelectedIndexChanged
        Button6.Enabled = False
    End Sub

    Private Sub txtValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.TextChanged
        Button6.Enabled = False
    End Sub

    Private Sub cboWF_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWF.DropDown
        ' Cleared and refilled from the wftable column of gsworkflows each time the list opens, so
        ' entries are not duplicated.
        cboWF.Items.Clear()
        Dim cnObj As New clsCN
        Dim ds As DataSet = cnObj.modGetOdbcDataSet("DSN=GsGoCMCloud", "select * from gsworkflows", "test", "")
        If Not ds Is Nothing Then
            For Each dr In ds.Tables(0).Rows
                cboWF.Items.Add(dr("wftable"))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the grid and stops when there is no id, when the related panel is collapsed, or when
    ''' no workflow is chosen. The table name is "repnew" plus the workflow name, with "Inspection"
    ''' added when the box is checked. For example, workflow Roads gives repnewRoadsInspection or
    ''' repnewRoads.
    ''' </summary>
    Private Sub FillRelatedGrid(ByVal argMUIDG As String)
        DataGridView4.DataSource = Nothing
        If argMUIDG = "" Then Exit Sub

        If SplitContainer10.Panel2Collapsed Then Exit Sub

        If cboWF.Text = "" Then Exit Sub

        Dim ds As DataSet
        Dim cnObj As New clsCN
        If chkUseInspection.Checked Then
            ds = cnObj.modGetOdbcDataSet("dsn=gsgocmcloud", "Select * from repnew" & cboWF.Text & "Inspection where linkid = '" & argMUIDG.Replace("'", "''") & "'", "wf", "")
        Else
            ds = cnObj.modGetOdbcDataSet("dsn=gsgocmcloud", "Select * from repnew" & cboWF.Text & " where linkid = '" & argMUIDG.Replace("'", "''") & "'", "wf", "")
        End If

        If Not ds Is Nothing Then
            DataGridView4.DataSource = ds.Tables(0)
        End If

    End Sub


    Private Sub m_LinkMedia_BackButtonClicked() Handles m_LinkMedia.BackButtonClicked
        ' Panel1 is given back to m_LinkMedia as its parent before Close and Dispose, so it goes
        ' with that form instead of staying in this form's layout. Close also raises FormClosed,
        ' whose handler disposes m_LinkMedia and sets it to Nothing. The Try below absorbs the
        ' repeated attempt.
        m_LinkMedia.Panel1.Parent = m_LinkMedia
        m_LinkMedia.Close()
        Try
            m_LinkMedia.Dispose()
            m_LinkMedia = Nothing
        Catch ex As Exception

        End Try
        panLinks.Visible = True
        DataGridView4.Visible = True
    End Sub

    Private Sub m_LinkMedia_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_LinkMedia.FormClosed
        ' Disposal and restoring the panels are wrapped separately, so a failure in the first step
        ' still brings panLinks and the grid back.
        Try
            m_LinkMedia.Dispose()
            m_LinkMedia = Nothing
        Catch ex As Exception

        End Try
        Try
            panLinks.Visible = True
            DataGridView4.Visible = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboWF_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboWF.TextChanged
    End Sub

    ''' <summary>
    ''' Needs a current row and a DataTable source with a muid_g column. The row's muid_g loads
    ''' frmShowMedia, which is shown modally. Any items collected in m_AddList are raised through
    ''' AddRelateMedia with the same id before the dialog is disposed.
    ''' </summary>
    Private Sub butLinkedMedia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butLinkedMedia.Click

        With DataGridView1
            If .CurrentRow Is Nothing Then
                Exit Sub
            Else
                Dim currentRow As DataGridViewRow = .CurrentRow
                If Not .DataSource Is Nothing Then
                    Dim temptable As DataTable = CType(.DataSource, DataTable)
                    If DataTableColumnExists(temptable, "muid_g") Then
                        Dim fsm As New frmShowMedia
                        fsm.GetMediaFiles(CStr(currentRow.Cells("muid_g").Value))
                        fsm.ShowDialog()

                        If fsm.m_AddList.Count > 0 Then
                            RaiseEvent AddRelateMedia(fsm.m_AddList, CStr(currentRow.Cells("muid_g").Value))
                        End If

                        fsm.Dispose()
                        fsm = Nothing
                    End If

                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' The match form gets the same nObj and is offered every column caption of the grid's
    ''' DataTable before FillStreets runs and the form is shown modally.
    ''' </summary>
    Private Sub StreetMatchToolToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StreetMatchToolToolStripMenuItem.Click
        Dim fsm As New frmStreetMatch
        Dim dTable As DataTable
        fsm.nObj = nObj
        dTable = nObj.Grid.DataSource
        For Each col In dTable.Columns
            fsm.ComboBox1.Items.Add(col.caption)
        Next
        fsm.FillStreets()
        fsm.ShowDialog()
        fsm.Dispose()
        fsm = Nothing
    End Sub

    ''' <summary>
    ''' All four columns gsstreet, gsaddress, gsnum and edittable are required, and the same message
    ''' is shown whichever one is missing. Each row is written to the table named in its own
    ''' edittable, so a grid holding several tables updates each of them.
    ''' </summary>
    Private Sub SplitNumberFromAddressToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitNumberFromAddressToolStripMenuItem.Click
        Dim gdv As DataTable
        gdv = nObj.Grid.DataSource
        If gdv Is Nothing Then Exit Sub

        Dim bGO As Boolean

        bGO = True

        If DataTableColumnExists(gdv, "gsstreet") = False Then
            bGO = False
        End If
        If DataTableColumnExists(gdv, "gsaddress") = False Then
            bGO = False
        End If
        If DataTableColumnExists(gdv, "gsnum") = False Then
            bGO = False
        End If
        If DataTableColumnExists(gdv, "edittable") = False Then
            bGO = False
        End If

        If bGO = False Then
            MsgBox("Street column is missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If

        RaiseEvent ShowWorking("Splitting Number...", True)
        Application.DoEvents()

        Dim bAnyErrors As Boolean = False
        Try
            For Each dr In gdv.Rows
                Dim gsid As Integer = dr("gsid")
                Dim gsaddress As String = ""
                If Not IsDBNull(dr("gsaddress")) Then
                    gsaddress = dr("gsaddress")
                    Dim fArray() As String
                    fArray = gsaddress.Split(" ")

                    gsaddress = ""
                    ' Only a numeric first word is split off. "123 Main St." gives gsnum 123 and
                    ' gsstreet "Main St". Rows such as "Main St 5" are left unchanged, and so are
                    ' rows with a null address.
                    Dim gsNum As String = fArray(0).ToString.Trim
                    If IsNumeric(gsNum) Then
                        For x As Integer = 1 To fArray.Length - 1
                            gsaddress &= fArray(x) & " "
                        Next
                        gsaddress = gsaddress.Trim

                        gsaddress = gsaddress.Replace(".", "")
                        gsaddress = gsaddress.Replace(",", "")
                        gsaddress = gsaddress.Replace(":", "")
                        gsaddress = gsaddress.Replace(";", "")

                        Dim sSql As String
                        ' lastupdated receives the current date and time as text in the local
                        ' format. gsnum is not quote-escaped, but it has already passed IsNumeric.
                        sSql = "update " & dr("edittable") & " set gsnum = '" & gsNum & "', gsstreet = '" & gsaddress.Replace("'", "''") & "', " & " lastupdated = '" & Date.Now.ToString & "'"
                        sSql &= " where gsid = " & gsid.ToString
                        ' A failed row is reported after the loop. An exception stops the remaining
                        ' rows and is shown, but the panel below is still refilled.
                        If Not UpdateODBCTable(nObj.CN, dr("edittable"), sSql) Then bAnyErrors = True
                    End If

                End If

            Next
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")

        Catch ex As Exception
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        ' When the toolbar is OrangeRed, the clear-filter handler runs first; then the panel is
        ' refilled either way, whether or not the loop failed.
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If

        ' Raised with False after the refill, pairing the True call made before the loop.
        RaiseEvent ShowWorking("Updating Lifecycle years...", False)

    End Sub
End Class
