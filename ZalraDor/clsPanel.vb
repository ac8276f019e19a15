''' <summary>
''' Fills one panel's grid with the result of a query built from the main form's two date pickers,
''' running the query on a background worker and formatting the grid when it finishes. FillPanel
''' clears the grid and starts the worker. DoWork chooses among a schema listing, a dashboard
''' activity query, a stored select with [date1]/[date2] placeholders, a report read from a text
''' file, or a view filtered by recorddate, and leaves the result in m_DS and the query text in
''' m_SQL. RunWorkerCompleted binds the first table, colours and hides rows and columns, and decides
''' whether the date pickers stay enabled. Grid events keep the form's record-count label and row
''' editing in step with the grid.
''' </summary>
Friend Class clsPanel
    Private m_Panel As Panel
    ''' <summary>
    ''' Declared WithEvents, so the handlers below follow whichever grid the Grid property last
    ''' assigned.
    ''' </summary>
    Private WithEvents m_Grid As DataGridView

    Friend Property IsMainPanel() As Boolean
        Get
            Return Me.m_IsMainPanel
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsMainPanel = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the last query text sent by the stored-select, view and schema branches; the dashboard
    ''' branch sets m_View instead and leaves this unchanged.
    ''' </summary>
    Friend ReadOnly Property SQL As String
        Get
            Return Me.m_SQL
        End Get
    End Property

    Friend Property AllColumns As Boolean
        Get
            Return m_AllColumns
        End Get
        Set(value As Boolean)
            m_AllColumns = value
        End Set
    End Property
    ''' <summary>
    ''' Passed as the connection argument to every clsCN query call.
    ''' </summary>
    Private m_CN As String
    ''' <summary>
    ''' Either a table or view name, or a full statement starting with "select"; the dashboard
    ''' branch overwrites it with the query it builds.
    ''' </summary>
    Private m_View As String
    Private m_SQL As String = ""
    Friend Property IsSchema As Boolean
        Get
            Return Me.m_IsSchema
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsSchema = value
        End Set
    End Property
    ''' <summary>
    ''' Is Nothing until a query succeeds, and again after a failed or thrown query, which
    ''' RunWorkerCompleted uses to skip binding.
    ''' </summary>
    Friend ReadOnly Property DS As DataSet
        Get
            Return Me.m_DS
        End Get
    End Property
    Private m_DS As DataSet = Nothing
    Private m_IsSchema As Boolean = False
    Private m_IsMainPanel As Boolean = False
    Private m_ViewName As String = ""
    Private m_AllColumns As Boolean = False

    Friend Property Panel As Panel
        Get
            Return Me.m_Panel
        End Get
        Set(ByVal value As Panel)
            Me.m_Panel = value
        End Set
    End Property
    Friend Property Grid As DataGridView
        Get
            Return Me.m_Grid
        End Get
        Set(ByVal value As DataGridView)
            Me.m_Grid = value
        End Set
    End Property
    ''' <summary>
    ''' Its Tick reads the row to edit from Tag and disables itself, so each start gives one edit
    ''' call.
    ''' </summary>
    Private WithEvents m_EditTimer As New Timer
    Private WithEvents m_Worker As New System.ComponentModel.BackgroundWorker
    Friend Property CN As String
        Get
            Return Me.m_CN
        End Get
        Set(ByVal value As String)
            Me.m_CN = value
        End Set
    End Property
    Friend Property ViewName As String
        Get
            Return Me.m_ViewName
        End Get
        Set(ByVal value As String)
            Me.m_ViewName = value
        End Set
    End Property

    Friend Property View As String
        Get
            Return Me.m_View
        End Get
        Set(ByVal value As String)
            Me.m_View = value
        End Set
    End Property
#Region " Methods "
    Private m_Tooltip As ToolTip

    Friend Property ToolTip As ToolTip
        Get
            Return Me.m_Tooltip
        End Get
        Set(ByVal value As ToolTip)
            Me.m_Tooltip = value
        End Set
    End Property
    Friend Function BuildMS4SummarySQL() As String
    End Function

    ''' <summary>
    ''' Assumes the panel's second control is the clickable title and its first holds the
    ''' description text; Panel and ToolTip must be assigned before this is called.
    ''' </summary>
    Friend Sub SetHeader(argTitle As String, argTooltip As String)

        Me.m_Panel.Controls(1).Text = argTitle
        Me.m_Panel.Controls(1).Cursor = Cursors.Hand
        Me.m_Panel.Controls(0).Text = argTooltip
        Me.m_Tooltip.SetToolTip(Me.m_Panel.Controls(1), argTooltip)
        Me.m_Panel.Controls(1).Visible = True
        Me.m_Panel.Controls(0).Visible = True

    End Sub

    Friend Sub FillPanel()

        Dim LastActivity As New Stopwatch
        ' Clearing the source raises DataSourceChanged, so the main grid's record label drops to 0
        ' while the new query runs.
        m_Grid.DataSource = Nothing
        ' A busy worker gets a wait of up to 3 seconds on the calling thread, which keeps handling
        ' messages meanwhile; if it is still running after that, this call starts nothing.
        If m_Worker.IsBusy = False Then
            m_Worker.RunWorkerAsync()
        Else
            LastActivity.Start()

            While LastActivity.ElapsedMilliseconds < 3000 AndAlso m_Worker.IsBusy
                Application.DoEvents()
            End While
            LastActivity.Stop()
            If m_Worker.IsBusy = False Then
                m_Worker.RunWorkerAsync()
            End If
        End If
        LastActivity = Nothing
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. Any exception clears m_DS and is passed on to RunWorkerCompleted
    ''' through e.Error.
    ''' </summary>
    Private Sub m_Worker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_Worker.DoWork
        Try


            Dim cls As New clsCN
            Dim strFromDate As String
            ' Dates are built as unpadded month/day/year text, so month 3 and day 7 give "3/7/"
            ' followed by the year.
            Dim strToDate As String = g_Form.DTTo.Value.Month & "/" & g_Form.DTTo.Value.Day & "/" & g_Form.DTTo.Value.Year
            strFromDate = g_Form.DTFrom.Value.Month & "/" & g_Form.DTFrom.Value.Day & "/" & g_Form.DTFrom.Value.Year
            ' The end date moves one day later so rows from any time on the chosen last day pass
            ' the <= test. Both strToDate and strFromDate stay month/day/year.
            Dim dtToNext As Date = g_Form.DTTo.Value.Date.AddDays(1)
            strToDate = dtToNext.Month & "/" & dtToNext.Day & "/" & dtToNext.Year
            Dim strSQL As String
            ' Schema mode lists column definitions; otherwise the dashboard main panel and all
            ' other panels build different queries.
            If Me.m_IsSchema = False Then
                ' The dashboard main panel filters on the created column, adds a webid filter for
                ' the ma and ma2 sync types, and passes the clause to BuildSQLActivityExpression
                ' before wrapping the result and ordering by recorddate.
                If g_LocalDashboard And Me.m_IsMainPanel = True Then
                    strSQL = " where created >= '" & strFromDate & "' and created <= '" & strToDate & "' "
                    If g_MapSyncType.ToLower = "ma" Then
                        strSQL = " where created >= '" & strFromDate & "' and created <= '" & strToDate & "' and webid = '" & g_WebID & "'"
                    End If

                    If g_MapSyncType.ToLower = "ma2" Then
                        strSQL = " where created >= '" & strFromDate & "' and created <= '" & strToDate & "' and webid = '" & g_WebID & "'"
                    End If
                    strSQL = BuildSQLActivityExpression(strSQL)
                    strSQL = "(" & strSQL & ") order by recorddate desc"
                    ' Stored in m_View, so RunWorkerCompleted tests this built text, not a view
                    ' name.
                    Me.m_View = strSQL
                    Me.m_DS = Nothing
                    Me.m_DS = cls.modGetOdbcDataSet(Me.m_CN, strSQL, "Temp", "")
                    If Me.m_DS Is Nothing Then
                    End If
                Else
                    ' A view text starting with "select" is run as a full statement with its date
                    ' placeholders replaced.
                    If Me.m_View.ToLower.StartsWith("select") Then
                        Select Case g_MapSyncType.ToLower
                            ' For these types the stored query runs with its placeholders filled
                            ' but without the appended where clause.
                            Case "ma", "ma2"
                                ' 11112020 remove the where clause 
                                Dim SQLNoWhere As String = Me.m_View.Replace("[date1]", strFromDate)
                                SQLNoWhere = SQLNoWhere.Replace("[date2]", strToDate)
                                Me.m_DS = Nothing
                                Me.m_DS = cls.modGetOdbcDataSet(Me.m_CN, SQLNoWhere, Me.m_View, "")
                                Me.m_SQL = SQLNoWhere
                                ' Leaves only the Select; control falls through to the end of the
                                ' Try with m_DS already set.
                                Exit Select
                            Case Else
                                Dim SQL2 As String = Me.m_View.Replace("[date1]", strFromDate)
                                SQL2 = SQL2.Replace("[date2]", strToDate)

                                ' The appended filter refers to msqry.recorddate, so it only works
                                ' when the stored select exposes a source named msqry and can take
                                ' a where clause after it.
                                strSQL = SQL2 & " where msqry.recorddate >= '" & strFromDate & "' and msqry.recorddate <= '" & strToDate & "' order by msqry.recorddate desc"
                                Me.m_DS = Nothing
                                Me.m_DS = cls.modGetOdbcDataSet(Me.m_CN, strSQL, Me.m_View, "")
                                Me.m_SQL = strSQL
                                ' When the filtered query returns Nothing, the placeholder-filled
                                ' statement is retried once without the appended filter.
                                If Me.m_DS Is Nothing Then
                                    strSQL = SQL2
                                    Debug.WriteLine(strSQL)
                                    Me.m_SQL = strSQL
                                    Me.m_DS = cls.modGetOdbcDataSet(Me.m_CN, strSQL, "temp", "")
                                End If
                                ' Ends DoWork here; RunWorkerCompleted still runs and binds
                                ' whatever m_DS holds.
                                Exit Sub
                        End Select
                    Else
                        ' Otherwise m_View is a view name, except repms4summary, whose query text
                        ' comes from a file.
                        Select Case Me.m_View.ToLower
                            Case "repms4summary"
                                strSQL = ""
                                Dim SuperRoot As String
                                Dim Root As String
                                GetFileName(g_RootWebIDPath.TrimEnd("\"c), SuperRoot, Root)
                                ' The file is looked up under Root as GetFileName leaves it; if
                                ' the file is absent strSQL stays empty, the query fails, and the
                                ' fallback below selects from repms4summary directly.
                                If IO.File.Exists(Root & "repms4summary.sql.txt") Then
                                    strSQL = IO.File.ReadAllText(Root & "repms4summary.sql.txt")
                                End If
                                strSQL = strSQL.Replace("[date1]", strFromDate)
                                strSQL = strSQL.Replace("[date2]", strToDate)
                                Debug.WriteLine((strSQL))
                            Case Else

                                ' Every other view is filtered on recorddate; the ma and ma2 sync
                                ' types also restrict it to g_WebID.
                                strSQL = "select * from " & Me.m_View & " where recorddate >= '" & strFromDate & "' and recorddate <= '" & strToDate & "' order by recorddate desc"

                                If g_MapSyncType.ToLower = "ma" Then
                                    strSQL = "select * from " & Me.m_View & " where recorddate >= '" & strFromDate & "' and recorddate <= '" & strToDate & "' and webid = '" & g_WebID & "' order by recorddate desc"
                                End If

                                If g_MapSyncType.ToLower = "ma2" Then
                                    strSQL = "select * from " & Me.m_View & " where recorddate >= '" & strFromDate & "' and recorddate <= '" & strToDate & "' and webid = '" & g_WebID & "' order by recorddate desc"
                                End If
                                Debug.WriteLine(strSQL)

                        End Select
                        Me.m_DS = Nothing
                        Me.m_DS = cls.modGetOdbcDataSet(Me.m_CN, strSQL, Me.m_View, "")
                        Me.m_SQL = strSQL
                        ' When the date-filtered query returns Nothing, the view is read without a
                        ' date filter, keeping the webid filter for ma and ma2.
                        If Me.m_DS Is Nothing Then
                            '02232016
                            If g_MapSyncType.ToLower = "ma" Or g_MapSyncType.ToLower = "ma2" Then
                                strSQL = "select * from " & Me.m_View & " where webid = '" & g_WebID & "'"
                            Else
                                strSQL = "select * from " & Me.m_View
                            End If
                            Me.m_DS = cls.modGetOdbcDataSet(Me.m_CN, strSQL, Me.m_View, "")
                            Me.m_SQL = strSQL
                        End If

                    End If


                End If
            Else
                ' The schema query result is only used for its columns; each one becomes a row
                ' with its caption, type name and MaxLength.
                Dim dsTemp As DataSet
                dsTemp = cls.modGetOdbcDataSetSchema(Me.m_CN, "select * from " & Me.m_View, Me.m_View, "")
                Me.m_SQL = "select * from " & Me.m_View
                Me.m_DS = New DataSet
                Me.m_DS.Tables.Add("Schema")
                Me.m_DS.Tables(0).Columns.Add("FieldName")
                Me.m_DS.Tables(0).Columns.Add("DataType")
                Me.m_DS.Tables(0).Columns.Add("Size")
                Dim dr As DataRow
                Dim datcolumn As Data.DataColumn
                For Each datcolumn In dsTemp.Tables(0).Columns
                    dr = Me.m_DS.Tables(0).Rows.Add()
                    dr.Item(0) = datcolumn.Caption
                    dr.Item(1) = datcolumn.DataType.Name
                    ' DataColumn.MaxLength is -1 for columns without a set length, so an Int32
                    ' column gives Int32 and -1, while a string column limited to 50 gives String
                    ' and 50.
                    dr.Item(2) = datcolumn.MaxLength.ToString
                Next
            End If

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
            Me.m_DS = Nothing
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends, whether it succeeded, failed or left through Exit
    ''' Sub.
    ''' </summary>
    Private Sub m_Worker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_Worker.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            MessageBox.Show(e.Error.Message)
        End If
        ' The pickers start disabled and are re-enabled below only when the loaded data depends on
        ' the date range.
        g_Form.DTFrom.Enabled = False
        g_Form.DTTo.Enabled = False
        If Not Me.m_DS Is Nothing Then


            ' Only the first table is shown; the schema branch and every query call name their
            ' result differently, but all are read at index 0.
            Me.m_Grid.DataSource = Me.m_DS.Tables(0)

            ' The first column is compared case-insensitively, so Overdue and OVERDUE both colour
            ' the row coral, and rows are deselected so the grid opens with nothing selected.
            For Each dgvr As DataGridViewRow In m_Grid.Rows

                If dgvr.Cells(0).Value.ToString.ToLower = "overdue" Then
                    dgvr.DefaultCellStyle.BackColor = Color.LightCoral
                End If
                If dgvr.Cells(0).Value.ToString.ToLower = "next 7 days" Then
                    dgvr.DefaultCellStyle.BackColor = Color.LightGreen
                End If
                dgvr.Selected = False
            Next

            ' Unless AllColumns is set, the listed bookkeeping columns are hidden by name, matched
            ' case-insensitively; they stay in the table.
            If Me.m_AllColumns = False Then
                For Each dgvc As DataGridViewColumn In Me.m_Grid.Columns

                    Select Case dgvc.Name.ToUpper
                        Case "FORMID", "DEVICEID", "GPSINFO", "STATUS", "GS_EVENTID",
                            "ID", "FLAGACTIVE", "FLAGDELETE"
                            dgvc.Visible = False
                    End Select
                Next
            End If

            ' Dates matter when the first column is recorddate, when the view text has a [date1]
            ' placeholder, or for the repms4summary report.
            If m_Grid.ColumnCount > 0 Then
                If m_Grid.Columns(0).HeaderText.ToLower = "recorddate" Then
                    g_Form.DTFrom.Enabled = True
                    g_Form.DTTo.Enabled = True

                End If
                If Me.m_View.ToLower.Contains("[date1]") Then
                    g_Form.DTFrom.Enabled = True
                    g_Form.DTTo.Enabled = True

                End If
                If Me.m_View.ToLower = "repms4summary" Then
                    g_Form.DTFrom.Enabled = True
                    g_Form.DTTo.Enabled = True

                End If

            End If

            ' The geocode menu item shows when GetGoGeoSearchInfo returns True, or else when the
            ' zip code layer file exists under the root WebID path.
            Dim xgg As New clsXGGs
            g_Form.GeoCodeToolStripMenuItem.Visible = xgg.GetGoGeoSearchInfo
            If g_Form.GeoCodeToolStripMenuItem.Visible = False Then
                If IO.File.Exists(g_RootWebIDPath & "\GeoSearchLayers\USZipcodes.gse.xml") Then
                    g_Form.GeoCodeToolStripMenuItem.Visible = True
                End If
            End If

        End If

        ' Cleared after every run, including failed ones, so the form's busy state never stays
        ' set.
        g_Form.BusyWorking = False
    End Sub
#End Region


    ''' <summary>
    ''' A RowIndex of -1 is the header row, so double-clicking a header opens no editor.
    ''' </summary>
    Private Sub m_Grid_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles m_Grid.CellDoubleClick
        If e.RowIndex < 0 Then
            Exit Sub
        End If
        Dim dgvr As DataGridViewRow = m_Grid.Rows(e.RowIndex)

        ' The IsSchema flag lets EditRow tell a schema row from a data row.
        g_Form.EditRow(dgvr, m_IsSchema)
    End Sub

    Private Sub m_Grid_CellMouseDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles m_Grid.CellMouseDoubleClick

    End Sub

    Private Sub m_Grid_DataSourceChanged(sender As Object, e As System.EventArgs) Handles m_Grid.DataSourceChanged

        ' Only the grid named datagridview1 drives the form's record-count label; other panels
        ' leave it alone.
        If Me.m_Grid.Name.ToLower = "datagridview1" Then
            ' Set to 0 first so the label still shows 0 if reading RowCount throws.
            g_Form.lblRecords.Text = "0"
            Try
                g_Form.lblRecords.Text = Me.m_Grid.RowCount.ToString
            Catch ex As Exception

            End Try

        End If


    End Sub

    Private Sub m_Grid_GotFocus(sender As Object, e As System.EventArgs) Handles m_Grid.GotFocus
        ' Refreshes the count when the main grid regains focus, so the label again shows its rows
        ' after another control was used.
        If Me.m_Grid.Name.ToLower = "datagridview1" Then


            Try
                g_Form.lblRecords.Text = Me.m_Grid.RowCount.ToString
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub m_Grid_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles m_Grid.MouseDoubleClick

    End Sub

    Private Sub m_Grid_Resize(sender As Object, e As System.EventArgs) Handles m_Grid.Resize
    End Sub

    Private Sub m_Grid_RowPostPaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles m_Grid.RowPostPaint
    End Sub

    Private Sub m_Grid_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles m_Grid.Scroll
    End Sub

    Private Sub m_Grid_SizeChanged(sender As Object, e As System.EventArgs) Handles m_Grid.SizeChanged
    End Sub

    ''' <summary>
    ''' Repeats the row colouring and deselection done on load, so overdue and next 7 days rows keep
    ''' their colours after a column sort.
    ''' </summary>
    Private Sub m_Grid_Sorted(sender As Object, e As System.EventArgs) Handles m_Grid.Sorted

        For Each dgvr As DataGridViewRow In m_Grid.Rows
            If dgvr.Cells(0).Value.ToString.ToLower = "overdue" Then
                dgvr.DefaultCellStyle.BackColor = Color.LightCoral
            End If
            If dgvr.Cells(0).Value.ToString.ToLower = "next 7 days" Then
                dgvr.DefaultCellStyle.BackColor = Color.LightGreen
            End If
            dgvr.Selected = False
        Next

    End Sub


    Private Sub m_EditTimer_Tick(sender As Object, e As System.EventArgs) Handles m_EditTimer.Tick
        ' The row to edit travels in the timer's Tag, and it is always edited as a data row, never
        ' as a schema row.
        Dim dgvr As DataGridViewRow = Me.m_EditTimer.Tag
        ' Disabled before editing so the Tick fires only once for each start of the timer.
        Me.m_EditTimer.Enabled = False
        g_Form.EditRow(dgvr, False)

    End Sub

    Private Sub m_Grid_Validated(sender As Object, e As System.EventArgs) Handles m_Grid.Validated
        ' Refreshes the main grid's count once again after it passes validation.
        If Me.m_Grid.Name.ToLower = "datagridview1" Then


            Try
                g_Form.lblRecords.Text = Me.m_Grid.RowCount.ToString
            Catch ex As Exception

            End Try

        End If
    End Sub
End Class
