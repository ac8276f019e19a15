' Menu handlers on the dashboard form that bulk-edit one field across every row of the grid's
' current DataTable, plus two that open dialogs. Each edit handler runs in the same order: check
' the needed columns, get a value, confirm, raise ShowWorking, loop the rows, refresh the panel,
' then raise ShowWorking again. Each row becomes one UPDATE aimed at the table named in its
' edittable column and keyed by its gsid. UpdateODBCTable runs that statement on a new ODBC
' connection. On failure it stores the exception in m_LastErr, which the handler reports once the
' loop ends.
Imports System.Data.Odbc

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the typed text into assetcondition for every row, quoted as a string, and stamps
    ''' lastupdated.
    ''' </summary>
    Private Sub UpdateConditionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateConditionToolStripMenuItem.Click

        Dim ss As String = ""
        Dim dt As DataTable
        ' The grid's bound table is the set of rows to edit; with nothing bound the handler does
        ' nothing.
        dt = nObj.Grid.DataSource
        If dt Is Nothing Then Exit Sub

        'show column errors
        Dim bOk As Boolean = True
        ' All four asset columns are required even though only assetcondition is written. The
        ' checks only clear bOk, so several missing columns still give one message.
        If Not DataTableColumnExists(dt, "assetcondition") Then bOk = False
        If Not DataTableColumnExists(dt, "lifecycle") Then bOk = False
        If Not DataTableColumnExists(dt, "installationdate") Then bOk = False
        If Not DataTableColumnExists(dt, "edittable") Then bOk = False
        If bOk = False Then
            MsgBox("Asset columns missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If

        ' InputBox returns an empty string both on Cancel and on an empty entry, so either one
        ' ends the handler here.
        ss = InputBox("Enter Condition Value:", "DalneRex Go")

        If ss = "" Then
            Exit Sub
        End If

        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' The True call shows the working state; the matching False call after the refresh clears
        ' it.
        RaiseEvent ShowWorking("Updating Asset Condition...", True)
        ' The loop below runs on the UI thread, so pending messages are pumped first to let the
        ' working indicator paint.
        Application.DoEvents()

        Dim nRow As Object
        Dim sql As String
        Dim gsid As Integer
        Dim bAnyErrors As Boolean = False

        Try

            ' Every row in the DataTable is updated, not only the rows selected in the grid.
            For Each nRow In dt.Rows
                ' gsid is not among the checked columns. If it is missing, the lookup throws
                ' inside the Try and the loop ends at the first row.
                gsid = nRow("gsid")
                ' Example: edittable "assets", gsid 42 and input O'Neil give: update assets set
                ' assetcondition = 'O''Neil',  lastupdated = '<Now in current culture>' where gsid
                ' = 42. The single quote is doubled so it stays inside the string literal.
                sql = "update " & nRow("edittable") & " set assetcondition = '" & ss.Replace("'", "''") & "',  lastupdated = '" & Now.ToString & "'"
                sql = sql & " where gsid = " & gsid.ToString
                ' A failed row is only flagged and the loop goes on. Rows already written stay
                ' written, since each statement commits on its own connection.
                If Not UpdateODBCTable(nObj.CN, nRow("edittable"), sql) Then bAnyErrors = True
            Next
            ' Only the message of the last failure is shown, because m_LastErr is overwritten on
            ' each failure.
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")
        Catch ex As Exception
            ' Reached when something outside UpdateODBCTable throws, such as a bad gsid value;
            ' rows before that point keep their new values.
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        ' Both branches reload the panel. When the toolbar is OrangeRed, the filter-clear handler
        ' runs first.
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs())
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If

        RaiseEvent ShowWorking("Updating Asset Condition...", False)

    End Sub

    ''' <summary>
    ''' Runs argCommand as a non-query on its own connection and returns False on any exception.
    ''' Unlike UpdateODBCTable, it does not record the error.
    ''' </summary>
    Private Function DeleteODBCTable(ByVal argConnString As String, ByVal argTable As String, _
                            ByVal argCommand As String) As Boolean
        Dim opencn As OdbcConnection

        Dim da As New OdbcDataAdapter

        Dim mObj As New clsCN
        ' The passed value goes through GetConnectionString of a new clsCN before it is used as
        ' the ODBC connection string.
        opencn = New OdbcConnection(mObj.GetConnectionString(argConnString))

        Try
            opencn.Open()

            da.DeleteCommand = opencn.CreateCommand()
            da.DeleteCommand.CommandText = argCommand

            da.DeleteCommand.ExecuteNonQuery()
            opencn.Close()
            opencn.Dispose()
        Catch ex As Exception

            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Runs one SQL statement on a new connection opened for this call alone. It returns True when
    ''' ExecuteNonQuery completes and False after storing the exception in m_LastErr, which the
    ''' handlers read after their loops.
    ''' </summary>
    Private Function UpdateODBCTable(ByVal argConnString As String, ByVal argTable As String, _
                            ByVal argCommand As String) As Boolean
        Dim opencn As OdbcConnection

        Dim da As New OdbcDataAdapter

        Dim mObj As New clsCN
        opencn = New OdbcConnection(mObj.GetConnectionString(argConnString))

        Try
            opencn.Open()

            ' The adapter only holds the command; ExecuteNonQuery runs it directly, with no
            ' DataSet involved.
            da.UpdateCommand = opencn.CreateCommand()
            da.UpdateCommand.CommandText = argCommand

            da.UpdateCommand.ExecuteNonQuery()
            opencn.Close()
            opencn.Dispose()
        Catch ex As Exception
            ' Callers show m_LastErr.Message only when this returns False, so it is set before
            ' returning.
            m_LastErr = ex
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Same flow as the condition update, with a date check added before confirmation.
    ''' </summary>
    Private Sub UpdateInstallDateToolStripMenuItem_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateInstallDateToolStripMenuItem.Click
        Dim ss As String = ""
        Dim dt As DataTable
        dt = nObj.Grid.DataSource
        If dt Is Nothing Then Exit Sub

        'show column errors
        Dim bOk As Boolean = True
        If Not DataTableColumnExists(dt, "assetcondition") Then bOk = False
        If Not DataTableColumnExists(dt, "lifecycle") Then bOk = False
        If Not DataTableColumnExists(dt, "installationdate") Then bOk = False
        If Not DataTableColumnExists(dt, "edittable") Then bOk = False
        If bOk = False Then
            MsgBox("Asset columns missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If

        ss = InputBox("Enter Install Date:", "DalneRex Go")

        If ss = "" Then
            Exit Sub
        End If
        ' IsDate accepts any text that parses as a date in the current culture.
        If IsDate(ss) = False Then
            MsgBox(ss & " is not a valid date.", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If
        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then
            Exit Sub
        End If

        RaiseEvent ShowWorking("Updating Install Date...", True)
        Application.DoEvents()

        Dim nRow As Object
        Dim sql As String
        Dim gsid As Integer
        Dim bAnyErrors As Boolean = False

        Try

            For Each nRow In dt.Rows
                gsid = nRow("gsid")
                ' The date goes in exactly as typed, only quote-doubled, not reformatted. So
                ' 3/4/2020 and 2020-03-04 are stored as different strings.
                sql = "update " & nRow("edittable") & " set installationdate = '" & ss.Replace("'", "''") & "',  lastupdated = '" & Now.ToString & "'"
                sql = sql & " where gsid = " & gsid.ToString
                If Not UpdateODBCTable(nObj.CN, nRow("edittable"), sql) Then bAnyErrors = True
            Next
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")
        Catch ex As Exception
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs())
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If

        RaiseEvent ShowWorking("Updating Asset Condition...", False)
    End Sub

    ''' <summary>
    ''' Same flow, but the input is reduced to a number before it is written into lifecycle.
    ''' </summary>
    Private Sub UpdateLifeCycleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateLifeCycleToolStripMenuItem.Click
        Dim ss As String = ""
        Dim dt As DataTable
        dt = nObj.Grid.DataSource
        If dt Is Nothing Then Exit Sub

        'show column errors
        Dim bOk As Boolean = True
        If Not DataTableColumnExists(dt, "assetcondition") Then bOk = False
        If Not DataTableColumnExists(dt, "lifecycle") Then bOk = False
        If Not DataTableColumnExists(dt, "installationdate") Then bOk = False
        If Not DataTableColumnExists(dt, "edittable") Then bOk = False
        If bOk = False Then
            MsgBox("Asset columns missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If

        ss = InputBox("Enter Expected Life in Years:", "DalneRex Go")

        If ss = "" Then
            Exit Sub
        End If
        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then
            Exit Sub
        End If

        RaiseEvent ShowWorking("Updating Lifecycle Years...", True)
        Application.DoEvents()

        Dim nRow As Object
        Dim sql As String
        Dim gsid As Integer
        Dim bAnyErrors As Boolean = False

        Try

            ' Val reads the leading number and stops at the first character it cannot use: "12
            ' yrs" becomes "12", and "abc" becomes "0". The result is plain digits, so no quote
            ' doubling is needed. A comma culture's decimal mark reads and is written as a point.
            ss = Val(ss.Replace(Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")).ToString(Globalization.CultureInfo.InvariantCulture)
            For Each nRow In dt.Rows
                gsid = nRow("gsid")
                ' The number still goes in quoted, as a text literal, like the other fields.
                sql = "update " & nRow("edittable") & " set lifecycle = '" & ss & "',  lastupdated = '" & Now.ToString & "'"
                sql = sql & " where gsid = " & gsid.ToString
                If Not UpdateODBCTable(nObj.CN, nRow("edittable"), sql) Then bAnyErrors = True
            Next
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")
        Catch ex As Exception
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs())
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If

        RaiseEvent ShowWorking("Updating Lifecycle years...", False)
    End Sub

    ''' <summary>
    ''' Same numeric flow as the lifecycle update, written into costfactor.
    ''' </summary>
    Private Sub UpdateCostFactorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateCostFactorToolStripMenuItem.Click
        Dim ss As String = ""
        Dim dt As DataTable
        dt = nObj.Grid.DataSource
        If dt Is Nothing Then Exit Sub

        'show column errors
        Dim bOk As Boolean = True
        If Not DataTableColumnExists(dt, "assetcondition") Then bOk = False
        If Not DataTableColumnExists(dt, "lifecycle") Then bOk = False
        If Not DataTableColumnExists(dt, "installationdate") Then bOk = False
        ' costfactor is required here in addition to the three asset columns and edittable.
        If Not DataTableColumnExists(dt, "costfactor") Then bOk = False
        If Not DataTableColumnExists(dt, "edittable") Then bOk = False
        If bOk = False Then
            MsgBox("Asset columns missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If

        ss = InputBox("Enter Cost Factor:", "DalneRex Go")

        If ss = "" Then
            Exit Sub
        End If
        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then
            Exit Sub
        End If

        RaiseEvent ShowWorking("Updating CostFactor...", True)
        Application.DoEvents()

        Dim nRow As Object
        Dim sql As String
        Dim gsid As Integer
        Dim bAnyErrors As Boolean = False

        Try

            ' Val turns the input into plain digits: "1.5x" becomes "1.5", and non-numeric text
            ' becomes "0". A comma typed as the decimal mark in a comma culture reads as a point,
            ' and the value is written with a point in any culture.
            ss = Val(ss.Replace(Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")).ToString(Globalization.CultureInfo.InvariantCulture)
            For Each nRow In dt.Rows
                gsid = nRow("gsid")
                sql = "update " & nRow("edittable") & " set costfactor = '" & ss & "',  lastupdated = '" & Now.ToString & "'"
                sql = sql & " where gsid = " & gsid.ToString
                If Not UpdateODBCTable(nObj.CN, nRow("edittable"), sql) Then bAnyErrors = True
            Next
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")
        Catch ex As Exception
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs())
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If

        RaiseEvent ShowWorking("Updating Lifecycle years...", False)
    End Sub

    ''' <summary>
    ''' Sets flagreview to the fixed text No on every row. There is no value prompt, only the
    ''' confirmation.
    ''' </summary>
    Private Sub FlagOffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlagOffToolStripMenuItem.Click
        Dim ss As String = ""
        Dim dt As DataTable
        dt = nObj.Grid.DataSource
        If dt Is Nothing Then Exit Sub

        'show column errors
        Dim bOk As Boolean = True
        ' Only flagreview and edittable are checked here, not the asset columns.
        If Not DataTableColumnExists(dt, "flagreview") Then bOk = False
        If Not DataTableColumnExists(dt, "edittable") Then bOk = False
        If bOk = False Then
            MsgBox("FlagReview column missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If


        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then
            Exit Sub
        End If

        RaiseEvent ShowWorking("Setting FlagReview OFF...", True)
        Application.DoEvents()

        Dim nRow As Object
        Dim sql As String
        Dim gsid As Integer
        Dim bAnyErrors As Boolean = False

        Try
            ss = "No"

            For Each nRow In dt.Rows
                gsid = nRow("gsid")
                sql = "update " & nRow("edittable") & " set flagreview = '" & ss & "',  lastupdated = '" & Now.ToString & "'"
                sql = sql & " where gsid = " & gsid.ToString
                If Not UpdateODBCTable(nObj.CN, nRow("edittable"), sql) Then bAnyErrors = True
            Next
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")
        Catch ex As Exception
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs())
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If

        RaiseEvent ShowWorking("Clearing FlagReview...", False)
    End Sub

    ''' <summary>
    ''' Mirror of the flag-off handler that writes the fixed text Yes.
    ''' </summary>
    Private Sub FlagOnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlagOnToolStripMenuItem.Click
        Dim ss As String = ""
        Dim dt As DataTable
        dt = nObj.Grid.DataSource
        If dt Is Nothing Then Exit Sub


        'show column errors
        Dim bOk As Boolean = True
        If Not DataTableColumnExists(dt, "flagreview") Then bOk = False
        If Not DataTableColumnExists(dt, "edittable") Then bOk = False
        If bOk = False Then
            MsgBox("FlagReview column missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If


        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then
            Exit Sub
        End If

        RaiseEvent ShowWorking("Setting FlagReview ON...", True)
        Application.DoEvents()

        Dim nRow As Object
        Dim sql As String
        Dim gsid As Integer
        Dim bAnyErrors As Boolean = False

        Try
            ss = "Yes"
            For Each nRow In dt.Rows
                gsid = nRow("gsid")
                sql = "update " & nRow("edittable") & " set flagreview = '" & ss & "',  lastupdated = '" & Now.ToString & "'"
                sql = sql & " where gsid = " & gsid.ToString
                If Not UpdateODBCTable(nObj.CN, nRow("edittable"), sql) Then bAnyErrors = True
            Next
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")
        Catch ex As Exception
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs())
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If

        RaiseEvent ShowWorking("Clearing FlagReview...", False)
    End Sub

    ''' <summary>
    ''' LoadViews must run before ShowDialog so the dialog opens filled. This local nObj hides the
    ''' nObj the other handlers use, for this method only.
    ''' </summary>
    Private Sub ActivityMonitorSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivityMonitorSettingsToolStripMenuItem.Click
        Dim nObj As New frmActivityMonitor
        nObj.LoadViews()
        nObj.ShowDialog()
        nObj.Dispose()
        nObj = Nothing
    End Sub

    ''' <summary>
    ''' Builds a date-range WHERE clause from the global form's From/To pickers. It passes that
    ''' clause to BuildSQLActivityExpression and shows the result in a text dialog.
    ''' </summary>
    Private Sub ViewSQLExpressionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewSQLExpressionToolStripMenuItem.Click
        Dim sDateSTR, eDateSTR As String
        ' Month, day and year are joined without zero padding. The 5th of March becomes 3/5/
        ' followed by the year.
        eDateSTR = modDashboard.g_Form.DTTo.Value.Month & "/" & modDashboard.g_Form.DTTo.Value.Day & "/" & modDashboard.g_Form.DTTo.Value.Year
        sDateSTR = modDashboard.g_Form.DTFrom.Value.Month & "/" & modDashboard.g_Form.DTFrom.Value.Day & "/" & modDashboard.g_Form.DTFrom.Value.Year

        'add a day to the end date
        Dim eDateNext As Date = modDashboard.g_Form.DTTo.Value.Date.AddDays(1)
        ' The To date moves forward one day, so a To value on the 31st of a month becomes the 1st
        ' of the next. The comparison below then covers the whole To day, not just its midnight.
        eDateSTR = eDateNext.Month & "/" & eDateNext.Day & "/" & eDateNext.Year


        ' created <= next-day string also takes in a row stamped exactly at that next midnight.
        Dim sql As String = "where created >= '" & sDateSTR & "' and created <= '" & eDateSTR & "'"
        Dim nObj As New frmText
        ' Whatever BuildSQLActivityExpression returns is wrapped in parentheses and followed by an
        ' order-by on recorddate, newest first.
        nObj.TextBox1.Text = "(" & BuildSQLActivityExpression(sql) & ")  order by recorddate desc"

        nObj.ShowDialog()
        nObj.Dispose()
        nObj = Nothing
    End Sub


End Class
