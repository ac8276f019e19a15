' Fills the dashboard's grids from clsPanel objects, narrows a grid's rows by a column and
' operator or by a where expression, zooms to a row's coordinates, and exports the detail grid to
' CSV. Each filter copies the matching rows from the panel's DS first table into a clone of its
' schema and binds that copy, so the panel's own data stays intact and clearing the filter simply
' rebinds DS.Tables(0). The detail grid, DataGridView1, is served by the shared nObj, which a tree
' selection reconfigures before filling. While a detail filter is active the tree and date pickers
' stay disabled until the filter is cleared, and a strip's orange-red colour marks it as filtered
' until FillGrids or a clear turns it gray.
Imports System.IO
Imports System.Drawing.Drawing2D

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Resets both strips to the unfiltered gray and empties the pick lists so their drop-downs
    ''' rebuild against the new data, then refills every panel in m_List as a main panel, and nObj
    ''' last. Any exception is swallowed, so panels after a failing one are not refilled.
    ''' </summary>
    Friend Sub FillGrids()
        Try
            ToolStrip1.BackColor = Color.DarkGray
            ToolStrip2.BackColor = Color.DarkGray
            cboCol1.Items.Clear()
            cboVal1.Items.Clear()
            cboViewCols.Items.Clear()
            cboViewValues.Items.Clear()
            ' Needs at least one item in cboViewOper; with none, the exception ends the method
            ' before any panel is filled.
            cboViewOper.SelectedIndex = 0

            For Each o In m_List
                o.IsMainPanel = True
                ' With a local dashboard each panel's View is blanked before it fills.
                If g_LocalDashboard Then
                    o.View = ""
                End If
                o.FillPanel()
            Next

            If Not nObj Is Nothing Then nObj.FillPanel()
        Catch ex As Exception

        End Try

      
    End Sub

    Private Sub RefreshAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RefreshAllToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor
        ' FillGrids comes before FillReportList; the cursor is restored only after both return.
        FillGrids()
        FillReportList()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads the selected node's panel into the detail grid. A node with no Tag unbinds the grid;
    ''' the column and value lists are cleared either way so their drop-downs rebuild from the newly
    ''' shown columns.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Me.Cursor = Cursors.WaitCursor

        cboViewCols.Items.Clear()
        cboViewValues.Items.Clear()
        cboViewValues.Text = ""

        If e.Node.Tag Is Nothing Then
            DataGridView1.DataSource = Nothing
        Else
            With DirectCast(e.Node.Tag, clsPanel)
                ' nObj must already exist; it is reused rather than replaced, taking each setting
                ' from the node's clsPanel and then filling DataGridView1 and titling it with the
                ' node text.
                With nObj
                    .AllColumns = chkAllColumns.Checked
                    .Grid = DataGridView1
                    .Panel = DirectCast(e.Node.Tag, clsPanel).Panel
                    .CN = DirectCast(e.Node.Tag, clsPanel).CN
                    .IsSchema = DirectCast(e.Node.Tag, clsPanel).IsSchema
                    .ToolTip = DirectCast(e.Node.Tag, clsPanel).ToolTip
                    .View = DirectCast(e.Node.Tag, clsPanel).View
                    .FillPanel()
                    .SetHeader(e.Node.Text, "")
                End With
            End With
        End If

       
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub butZoom1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butZoom3.Click, butZoom2.Click, butZoom4.Click, butZoomTo.Click, butZoom1.Click
        Dim g As DataGridView
        ' The late-bound sender name, lower-cased, picks which grid supplies the current row.
        Select Case sender.name.ToString.ToLower
            Case "butzoom1" : g = DGV1
            Case "butzoom2" : g = DGV2
            Case "butzoom3" : g = DGV3
            Case "butzoom4" : g = DGV4
            Case "butzoomto" : g = DataGridView1
        End Select

        ' Without a current row the handler returns without showing the message below.
        If g.CurrentRow Is Nothing Then Return

        Dim dr As DataGridViewRow = g.CurrentRow
        Dim lat, lon As Double
        If Not g.DataSource Is Nothing Then
            Dim dt As DataTable = g.DataSource
            ' Both xlong and ylat must exist in the bound DataTable. The coordinates come from
            ' those cells of the current row; a null cell reads as zero.
            If DataTableColumnExists(dt, "xlong") AndAlso _
                DataTableColumnExists(dt, "ylat") Then

                ' The cell value is converted to Double on assignment, so a non-numeric cell
                ' raises an exception here.
                lon = If(IsDBNull(dr.Cells("xlong").Value), 0, dr.Cells("xlong").Value)
                lat = If(IsDBNull(dr.Cells("ylat").Value), 0, dr.Cells("ylat").Value)
                ' Either coordinate being zero rejects the row: lon -81.2 with lat 0 shows the
                ' message instead of zooming. The event passes latitude first, then longitude.
                If lon <> 0 And lat <> 0 Then
                    RaiseEvent ZoomToEvent(lat, lon)
                    Return
                End If
            End If
        End If

        ' Reached when there is no data source, no coordinate columns, or a zero or null coordinate.
        MsgBox("Could not find valid X,Y", MsgBoxStyle.OkCancel, "DalneRex Go")

    End Sub

    ''' <summary>
    ''' Fills a column pick list with the grid's header texts, only when the list is empty, so it is
    ''' built once per load until FillGrids or a tree selection clears it.
    ''' </summary>
    Private Sub cboViewCols_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboViewCols.DropDown, cboCol1.DropDown
        Dim tscb As ToolStripComboBox = sender
        Dim ts As DataGridView
        Select Case sender.name.ToString.ToLower
            Case "cbocol1" : ts = DGV1
            Case "butzoom2" : ts = DGV2
            Case "butzoom3" : ts = DGV3
            Case "butzoom4" : ts = DGV4
            Case "cboviewcols" : ts = DataGridView1
        End Select

        ' The value drop-down looks cells up by this text as a column name, so it works only where
        ' header text and column name match.
        If tscb.Items.Count = 0 Then
            For Each dc As DataGridViewColumn In ts.Columns
                tscb.Items.Add(dc.HeaderText)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Lists each distinct non-null value of the chosen column among the grid's visible rows, in
    ''' row order. With no column chosen it exits before clearing, so the previous items stay.
    ''' </summary>
    Private Sub cboViewValues_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboViewValues.DropDown, cboVal1.DropDown
        Dim g As DataGridView
        Dim s As String = ""
        Dim tscb As ToolStripComboBox = sender
        Dim v As String
        Select Case sender.name.ToString.ToLower
            Case "cboval1"
                g = DGV1
                s = cboCol1.Text
                v = cboVal1.Text
            Case "butzoom2" : g = DGV2
            Case "butzoom3" : g = DGV3
            Case "butzoom4" : g = DGV4
            Case "cboviewvalues" : g = DataGridView1 : s = cboViewCols.Text : v = cboViewValues.Text
        End Select

        If s = "" Then Exit Sub

        tscb.Items.Clear()
        Dim dupes As New List(Of String)
        For Each dr As DataGridViewRow In g.Rows
            If dr.Visible Then
                Dim val As String = ""
                If Not IsDBNull(dr.Cells(s).Value) Then
                    val = dr.Cells(s).Value.ToString
                    ' The duplicate check is case-sensitive, so "Main" and "main" both appear
                    ' although FilterGrid's equality test treats them as one.
                    If dupes.IndexOf(val) < 0 Then 'only list a value once
                        dupes.Add(val)
                        tscb.Items.Add(val)
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Keeps only the rows that DataTable.Select accepts for a filter-expression string and binds a
    ''' copy of them. A malformed expression raises from Select, which is not caught here.
    ''' </summary>
    Private Sub FilterGridWhere(ByVal argObj As clsPanel, ByVal argDG As DataGridView, ByVal argWhere As String)
        ' Clone copies the schema without rows, giving an empty table with the same columns to
        ' fill.
        Dim ds As DataSet = argObj.DS.Clone
        Dim dt As DataTable = ds.Tables(0)
        Dim nr As DataRow
        Dim state As String = ""

        For Each r As DataRow In argObj.DS.Tables(0).Select(argWhere)
            nr = dt.Rows.Add()
            For Each c As DataColumn In r.Table.Columns
                ' Values are copied column by column, matched by Caption, which the clone keeps
                ' and which defaults to the column name.
                nr.Item(c.Caption) = r.Item(c.Caption)
            Next
        Next

        argDG.DataSource = dt

    End Sub

    ''' <summary>
    ''' Each cell's text is lower-cased and compared as a string, so "&lt;", "&lt;=", "&gt;" and
    ''' "&gt;=" are text comparisons: "10" &lt; "9" is true because '1' sorts before '9'. A blank
    ''' operator means "=". An unknown operator adds no rows. Any exception is shown, and the
    ''' grid keeps its previous data source.
    ''' </summary>
    Private Sub FilterGrid(ByVal argObj As clsPanel, ByVal argDG As DataGridView, ByVal argCol As String, ByVal argFilter As String, Optional ByVal argOper As String = "")
        Try

            Dim ds As DataSet = argObj.DS.Clone
            Dim dt As DataTable = ds.Tables(0)
            Dim nr As DataRow
            Dim state As String = ""

            For Each r As DataRow In argObj.DS.Tables(0).Rows
                ' Rows whose cell is DBNull are skipped for every operator but "Is Empty".
                If Not IsDBNull(r.Item(argCol)) Or LCase(argOper) = "is empty" Then
                    ' A Nothing operator also lands here, since Nothing equals "" in a VB string
                    ' comparison.
                    If argOper = "" Or argOper = "=" Then
                        ' Equality ignores case: a cell "Main St" matches the filter "main st".
                        If r.Item(argCol).ToString.ToLower = argFilter.ToLower Then
                            nr = dt.Rows.Add()
                            For Each c As DataColumn In r.Table.Columns
                                nr.Item(c.Caption) = r.Item(c.Caption)
                            Next
                        End If
                    Else
                        Select Case argOper.ToLower
                            Case Is = "<"
                                If r.Item(argCol).ToString.ToLower < argFilter.ToLower Then
                                    nr = dt.Rows.Add()
                                    For Each c As DataColumn In r.Table.Columns
                                        nr.Item(c.Caption) = r.Item(c.Caption)
                                    Next
                                End If
                            Case Is = "<="
                                If r.Item(argCol).ToString.ToLower <= argFilter.ToLower Then
                                    nr = dt.Rows.Add()
                                    For Each c As DataColumn In r.Table.Columns
                                        nr.Item(c.Caption) = r.Item(c.Caption)
                                    Next
                                End If
                            Case Is = ">"
                                If r.Item(argCol).ToString.ToLower > argFilter.ToLower Then
                                    nr = dt.Rows.Add()
                                    For Each c As DataColumn In r.Table.Columns
                                        nr.Item(c.Caption) = r.Item(c.Caption)
                                    Next
                                End If
                            Case Is = ">="
                                If r.Item(argCol).ToString.ToLower >= argFilter.ToLower Then
                                    nr = dt.Rows.Add()
                                    For Each c As DataColumn In r.Table.Columns
                                        nr.Item(c.Caption) = r.Item(c.Caption)
                                    Next
                                End If
                            Case Is = "<>"
                                If Not r.Item(argCol).ToString.ToLower = argFilter.ToLower Then
                                    nr = dt.Rows.Add()
                                    For Each c As DataColumn In r.Table.Columns
                                        nr.Item(c.Caption) = r.Item(c.Caption)
                                    Next
                                End If
                            ' An empty filter text matches every non-null row, since any string
                            ' contains, starts with and ends with "".
                            Case Is = "contains"
                                If r.Item(argCol).ToString.ToLower.Contains(argFilter.ToLower) Then
                                    nr = dt.Rows.Add()
                                    For Each c As DataColumn In r.Table.Columns
                                        nr.Item(c.Caption) = r.Item(c.Caption)
                                    Next
                                End If
                            Case Is = "startswith"
                                If r.Item(argCol).ToString.ToLower.StartsWith(argFilter.ToLower) Then
                                    nr = dt.Rows.Add()
                                    For Each c As DataColumn In r.Table.Columns
                                        nr.Item(c.Caption) = r.Item(c.Caption)
                                    Next
                                End If
                            Case Is = "endswith"
                                If r.Item(argCol).ToString.ToLower.EndsWith(argFilter.ToLower) Then
                                    nr = dt.Rows.Add()
                                    For Each c As DataColumn In r.Table.Columns
                                        nr.Item(c.Caption) = r.Item(c.Caption)
                                    Next
                                End If
                            ' Matches a DBNull cell or one whose text is the empty string.
                            Case Is = "is empty"
                                If IsDBNull(r.Item(argCol)) Then
                                    nr = dt.Rows.Add()
                                    For Each c As DataColumn In r.Table.Columns
                                        nr.Item(c.Caption) = r.Item(c.Caption)
                                    Next
                                Else
                                    If r.Item(argCol).ToString = "" Then
                                        nr = dt.Rows.Add()
                                        For Each c As DataColumn In r.Table.Columns
                                            nr.Item(c.Caption) = r.Item(c.Caption)
                                        Next
                                    End If
                                End If
                        End Select
                    End If
                End If
            Next
            ' Binding the copy leaves argObj.DS untouched, which the clear handler relies on.
            argDG.DataSource = dt
        Catch msg As Exception
            MsgBox(msg.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The late-bound button name picks the grid, its panel and the text inputs; butFilter1 pairs
    ''' DGV1 with m_List(0) and the detail button pairs DataGridView1 with nObj.
    ''' </summary>
    Private Sub butViewFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butViewFilter.Click, butFilter1.Click
        Dim g As DataGridView
        Dim o As clsPanel
        Dim s As String
        Dim oper As String
        Dim v As String
        Select Case sender.name.ToString.ToLower
            Case "butfilter1"
                g = DGV1
                o = m_List(0)
                ' No operator is read for this grid, so oper stays Nothing and FilterGrid takes
                ' its equality path.
                s = cboCol1.Text
                v = cboVal1.Text
            Case "butzoom2"
                g = DGV2
                o = m_List(1)
            Case "butzoom3"
                g = DGV3
                o = m_List(2)
            Case "butzoom4"
                g = DGV4
                o = m_List(3)
            Case "butviewfilter"
                o = nObj
                g = DataGridView1
                s = cboViewCols.Text
                v = cboViewValues.Text
                oper = cboViewOper.Text

                ' While these are disabled, neither a tree selection nor a date change, both of
                ' which refill nObj, can replace the filtered view until the filter is cleared.
                g_Form.TreeView1.Enabled = False
                g_Form.DTFrom.Enabled = False
                g_Form.DTTo.Enabled = False
        End Select

        'Exit if nothing to process
        If s = "" Then Exit Sub


        ' With the builder checked, a non-blank where expression replaces the column and value
        ' filter; a blank one falls back to it.
        If chkBuildExpression.Checked Then
            If m_ExpressionBuilder.GetWhereExpression.Trim = "" Then
                FilterGrid(o, g, s, v, oper)
            Else
                FilterGridWhere(o, g, m_ExpressionBuilder.GetWhereExpression)
            End If
        Else
            FilterGrid(o, g, s, v, oper)
        End If

        ' The orange-red strip marks the grid as filtered; a clear or FillGrids turns it back to
        ' gray.
        With DirectCast(sender, ToolStripButton)
            .GetCurrentParent.BackColor = Color.OrangeRed
        End With

    End Sub

    ''' <summary>
    ''' Drops the filtered copy by rebinding the panel's own first table; clearing the detail filter
    ''' also re-enables the tree and date pickers.
    ''' </summary>
    Private Sub butViewClearFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butViewClearFilter.Click, butClearFilter1.Click
        Dim s As String
        Dim g As DataGridView
        Dim o As clsPanel
        Dim v As String

        Select Case sender.name.ToString.ToLower
            Case "butclearfilter1"
                o = m_List(0)
                g = DGV1
            Case "butzoom2"
                o = m_List(1)
                g = DGV2
            Case "butzoom3"
                o = m_List(2)
                g = DGV3
            Case "butzoom4"
                o = m_List(3)
                g = DGV4

            Case "butviewclearfilter"
                o = nObj
                g = DataGridView1
                s = ""
                v = ""
                g_Form.TreeView1.Enabled = True
                g_Form.DTFrom.Enabled = True
                g_Form.DTTo.Enabled = True
        End Select

        g.DataSource = o.DS.Tables(0)
        ' GetCurrentParent is late-bound here, so the sender needs no cast.
        With sender.getcurrentparent
            .backcolor = Color.DarkGray
        End With

    End Sub

    Private Sub DTFrom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTFrom.ValueChanged
        ' Every date change refills all panels and nObj through FillGrids, which also wipes the
        ' pick lists and strip colours.
        FillGrids()
    End Sub

    Private Sub DTTo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTTo.ValueChanged
        FillGrids()
    End Sub

    Private Sub butViewExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butViewExport.Click
        ' Nothing is exported until nObj exists.
        If nObj Is Nothing Then Exit Sub
        Dim frm As New frmExport
        Dim s As String = ""
        ' The default target is MyDocuments\DalneRex Go\Export. A folder chosen in an earlier
        ' export is kept in the button's Tag and replaces this default.
        Dim p As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        p &= "\DalneRex Go"
        CreateFolder(p)
        p &= "\Export"
        CreateFolder(p)
        ' CreateFolder's result is not checked; the dialog still opens when the folders could not
        ' be made.
        CreateFolder(p & "\MS4")

        ' The default file name is Label10's text, plus a range when the dates apply; month 3 and
        ' day 7 pad to 03 and 07, so each date reads year-03-07.
        s = Label10.Text
        If Not butViewExport.Tag Is Nothing Then
            p = butViewExport.Tag
        End If
        ' DTFrom is disabled while a detail filter is active, so a filtered export's name carries
        ' no date range.
        If DTFrom.Enabled Then
            s &= " from " & DTFrom.Value.Year & "-" & DTFrom.Value.Month.ToString.PadLeft(2, "0") & "-" & DTFrom.Value.Day.ToString.PadLeft(2, "0")
            s &= " to " & DTTo.Value.Year & "-" & DTTo.Value.Month.ToString.PadLeft(2, "0") & "-" & DTTo.Value.Day.ToString.PadLeft(2, "0")
        End If

        frm.TextBox2.Text = s

        frm.TextBox1.Text = p
        frm.ShowDialog()
        ' The chosen folder is remembered in the Tag only when the export is not cancelled.
        If Not frm.Cancel Then
            p = frm.TextBox1.Text
            ' Exports whatever DataGridView1 is bound to, so under a filter only the copied
            ' matching rows are written.
            ExportCSV(p, frm.TextBox2.Text, DataGridView1.DataSource, True)
            butViewExport.Tag = p
        End If

        frm.Dispose()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' CreateDirectory also creates missing parent folders and succeeds when the folder already
    ''' exists; any exception, such as an invalid path or denied access, returns False instead.
    ''' </summary>
    Friend Function CreateFolder(ByVal argPath As String) As Boolean
        Try
            System.IO.Directory.CreateDirectory(argPath)
            Return True
        Catch ex As Exception

        End Try
        Return False
    End Function

End Class
