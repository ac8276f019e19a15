' A Windows Forms SQL editor that works against one of two ODBC sources, chosen by
' ToolStripComboBox1. Index 0 uses GsGO_CS(True, "60") with the GIS1 table list, and index 1 uses
' GsGO_CS(False, "60") with the workflow list. Statements starting with "select " fill the grid,
' and those starting with "update " go through clsWorkFlows.UpdateODBCTable. Saving first reruns
' the query, then creates a "gcvw"-prefixed view, and on success writes its SQL to a per-project
' temp folder and uploads it to a blob container. Handlers coordinate through the literal status
' strings in TextBox2, so changing a message changes later behavior.
Imports System.Windows.Forms
Public Class frmCreateViews
    Private Sub frmCreateViews_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting index 0 raises SelectedIndexChanged, which fills ComboBox1 with the GIS1 table
        ' list when the form opens.
        ToolStripComboBox1.SelectedIndex = 0
    End Sub
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        ' The table list is rebuilt on every source change, and an index other than 0 or 1 leaves
        ' it empty.
        ComboBox1.Items.Clear()
        If ToolStripComboBox1.SelectedIndex = 0 Then
            Dim dbs As List(Of String) = GetTablesListGIS1(True)
            For Each dbitem As String In dbs
                ComboBox1.Items.Add(dbitem)
            Next
            ' Sorted is set after the items are added, so the whole list is reordered
            ' alphabetically.
            ComboBox1.Sorted = True
        ElseIf ToolStripComboBox1.SelectedIndex = 1 Then
            Dim dbs As List(Of String) = GetTablesListWF(True)
            For Each dbitem As String In dbs
                ComboBox1.Items.Add(dbitem)
            Next
            ComboBox1.Sorted = True
        End If
    End Sub
    Private Sub ToolStripComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.Click
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' The prefix test ignores case and surrounding spaces. Text that starts with neither
        ' "update " nor "select " returns without touching TextBox2.
        If TextBox1.Text.Trim.ToLower.StartsWith("update ") Then
            Dim gio As New clsWorkFlows
            If ToolStripComboBox1.SelectedIndex = 1 Then
                ' The Boolean result alone picks the status text, and the grid is not refreshed
                ' after an update.
                If gio.UpdateODBCTable(GsGO_CS(False, "60"), "table", TextBox1.Text) Then
                    TextBox2.Text = "Success..."
                Else
                    TextBox2.Text = "Failed..."
                End If
            ElseIf ToolStripComboBox1.SelectedIndex = 0 Then
                If gio.UpdateODBCTable(GsGO_CS(True, "60"), "table", TextBox1.Text) Then
                    TextBox2.Text = "Success..."
                Else
                    TextBox2.Text = "Failed..."
                End If
            End If
        ElseIf Not TextBox1.Text.Trim.ToLower.StartsWith("select ") Then
            Exit Sub
        Else
            Me.Cursor = Cursors.WaitCursor
            Dim ds As DataSet = Nothing
            DataGridView1.DataSource = Nothing
            ' With any other source index, ds stays Nothing and the failure message below is
            ' shown.
            If ToolStripComboBox1.SelectedIndex = 1 Then
                ds = GetODBCDataSet(GsGO_CS(False, "60"), TextBox1.Text, "table")
            ElseIf ToolStripComboBox1.SelectedIndex = 0 Then
                ds = GetODBCDataSet(GsGO_CS(True, "60"), TextBox1.Text, "table")
            End If
            If Not ds Is Nothing Then
                TextBox2.Text = "Query successful..."
                DataGridView1.DataSource = ds.Tables(0)
                ' This only matches the exact default text that ComboBox1_SelectedIndexChanged
                ' writes. In that case any saved text for a "gcvw" view is loaded first, and for
                ' other tables butGetText leaves TextBox1 unchanged, so the next test still holds.
                If TextBox1.Text.Trim.ToLower = "select * from " & ComboBox1.Text.ToLower Then
                    Call butGetText_Click(butGetText, New System.EventArgs())
                    If TextBox1.Text = "" Or TextBox1.Text.Trim.ToLower = "select * from " & ComboBox1.Text.ToLower Then
                        ' This expands "*" into the real column list. For example, columns Id and
                        ' Name on table T give "select " & vbCrLf & "[Id], [Name]" & vbCrLf & "
                        ' from T", where Trim drops the trailing space and TrimEnd drops the last
                        ' comma.
                        Dim sSQL As String = "select " & vbCrLf
                        For Each col As DataColumn In ds.Tables(0).Columns
                            sSQL &= "[" & col.Caption & "], "
                        Next
                        sSQL = sSQL.Trim
                        sSQL = sSQL.TrimEnd(","c)
                        sSQL &= vbCrLf & " from " & ComboBox1.Text
                        TextBox1.Text = sSQL
                    End If
                End If
            Else
                TextBox2.Text = "Query failed to return dataset..."
            End If
            DataGridView1.Refresh()
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
    End Sub
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Cancelling keeps the grid from raising its default error dialog for cell values it
        ' cannot format.
        e.Cancel = True
    End Sub
    Private Sub ToolStripButton2_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton2.Click
        ' An empty view name or empty SQL text ends the save without any message.
        If ToolStripTextBox1.Text = "" Then
        ElseIf TextBox1.Text = "" Then
            Exit Sub
        Else
            ' Rerunning the query checks it before the view is created. An "update " statement
            ' sets "Success..." rather than "Query successful...", so it always ends here with "
            ' Save Failed..." appended.
            Call ToolStripButton1_Click(ToolStripButton1, New System.EventArgs())
            If TextBox2.Text <> "Query successful..." Then
                TextBox2.Text &= " Save Failed..."
            Else
                If ToolStripComboBox1.SelectedIndex = 1 Then
                    Dim gio As New clsWorkFlows
                    ' The view name gets the "gcvw" prefix here. The returned text is shown as-is,
                    ' and any result but "Save successful..." skips the local and blob copies.
                    TextBox2.Text = gio.CreateGCView(GsGO_CS(False, "60"), "gcvw" & ToolStripTextBox1.Text, TextBox1.Text)
                    gio = Nothing
                ElseIf ToolStripComboBox1.SelectedIndex = 0 Then
                    Dim gio As New clsWorkFlows
                    TextBox2.Text = gio.CreateGCView(GsGO_CS(True, "60"), "gcvw" & ToolStripTextBox1.Text, TextBox1.Text)
                    gio = Nothing
                End If
                ' The exact text returned by CreateGCView decides whether the local copy and the
                ' upload happen.
                If TextBox2.Text = "Save successful..." Then
                    ' Both project folders are created whichever source is active, so later file
                    ' writes and directory listings find them.
                    CreateFolder(g_RootData & "\_temp\" & g_GoProject.WebID)
                    CreateFolder(g_RootData & "\_temp\" & g_GoProject.GoUID)
                    Dim FilesPath As String = ""
                    If ToolStripComboBox1.SelectedIndex = 1 Then
                        ' Workflow views are stored under the WebID folder and uploaded to
                        ' "gcreport/workflow", and GIS1 views under the GoUID folder go to
                        ' "gcreport/gis1". The file name is lowercased, for example
                        ' "gcvwsales.txt".
                        FilesPath = g_RootData & "\_temp\" & g_GoProject.WebID & "\gcvw" & ToolStripTextBox1.Text.ToLower & ".txt"
                        DeleteFile2(FilesPath)
                        System.IO.File.WriteAllText(FilesPath, TextBox1.Text)
                        g_Blob.UploadTo("gcreport/workflow", FilesPath, "", "")
                    Else
                        FilesPath = g_RootData & "\_temp\" & g_GoProject.GoUID & "\gcvw" & ToolStripTextBox1.Text.ToLower & ".txt"
                        DeleteFile2(FilesPath)
                        System.IO.File.WriteAllText(FilesPath, TextBox1.Text)
                        g_Blob.UploadTo("gcreport/gis1", FilesPath, "", "")
                    End If
                End If
            End If
        End If
    End Sub
    Private Sub ComboBox1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ComboBox1.MouseDoubleClick
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Delete is offered only for names that start with "gcvw", ignoring case.
        butDeleteGCVw.Enabled = False
        If ComboBox1.Text.ToLower.StartsWith("gcvw") Then
            butDeleteGCVw.Enabled = True
            ' Replace is case-sensitive and removes every "gcvw" in the name, so "gcvwSales"
            ' becomes "Sales" while "GCVWSales" is left unchanged.
            ToolStripTextBox1.Text = ComboBox1.Text.Replace("gcvw", "")
            TextBox1.Text = "select * from " & ComboBox1.Text
        Else
            ToolStripTextBox1.Text = ""
            TextBox1.Text = "select * from " & ComboBox1.Text
        End If
    End Sub
    Private Sub ToolStripButton4_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton4.Click
        ' Adds another query for the selected table. When TextBox1 was empty, TrimStart removes
        ' the leading line break, so vbCrLf & "select * from T" becomes "select * from T".
        TextBox1.Text &= vbCrLf & "select * from " & ComboBox1.Text
        TextBox1.Text = TextBox1.Text.TrimStart(vbCr(0), vbLf(0))
    End Sub
    Private Sub ToolStripButton3_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton3.Click
        ' This repeats the source-change refresh so tables or views created since the last load
        ' show up.
        ComboBox1.Items.Clear()
        If ToolStripComboBox1.SelectedIndex = 0 Then
            Dim dbs As List(Of String) = GetTablesListGIS1(True)
            For Each dbitem As String In dbs
                ComboBox1.Items.Add(dbitem)
            Next
            ComboBox1.Sorted = True
        ElseIf ToolStripComboBox1.SelectedIndex = 1 Then
            Dim dbs As List(Of String) = GetTablesListWF(True)
            For Each dbitem As String In dbs
                ComboBox1.Items.Add(dbitem)
            Next
            ComboBox1.Sorted = True
        End If
    End Sub
    Private Sub butGetText_Click(sender As System.Object, e As System.EventArgs) Handles butGetText.Click
        Me.Cursor = Cursors.WaitCursor
        If ComboBox1.Text.ToLower.StartsWith("gcvw") Then
            ' The old local copy is deleted first so that, when no blob exists, stale text is not
            ' read. The read below looks for the file directly under _temp, the same folder passed
            ' to DownloadTo.
            Dim LocalFilesPath As String = g_RootData & "\_temp\" & ComboBox1.Text.ToLower & ".txt"
            DeleteFile2(LocalFilesPath)
            TextBox1.Text = ""
            If ToolStripComboBox1.SelectedIndex = 1 Then
                If g_Blob.BlobExists("gcreport/workflow", ComboBox1.Text.ToLower & ".txt") Then
                    g_Blob.DownloadTo("gcreport/workflow", ComboBox1.Text.ToLower & ".txt", g_RootData & "\_temp")
                End If
            Else
                If g_Blob.BlobExists("gcreport/gis1", ComboBox1.Text.ToLower & ".txt") Then
                    g_Blob.DownloadTo("gcreport/gis1", ComboBox1.Text.ToLower & ".txt", g_RootData & "\_temp")
                End If
            End If
            If System.IO.File.Exists(LocalFilesPath) Then
                ' A read error is swallowed, which leaves TextBox1 empty.
                Try
                    TextBox1.Text = System.IO.File.ReadAllText(LocalFilesPath)
                Catch ex As Exception

                End Try
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub butDeleteGCVw_Click_1(sender As System.Object, e As System.EventArgs) Handles butDeleteGCVw.Click
        Dim gio As New clsWorkFlows
        If ToolStripComboBox1.SelectedIndex = 1 Then
            ' The full list text, prefix included, is passed as the view name, and ComboBox1 is
            ' not reloaded afterward.
            gio.DeleteGCView(GsGO_CS(False, "60"), ComboBox1.Text)
        ElseIf ToolStripComboBox1.SelectedIndex = 0 Then
            gio.DeleteGCView(GsGO_CS(True, "60"), ComboBox1.Text)
        End If
    End Sub
    Private Sub butImportGCVW_Click(sender As System.Object, e As System.EventArgs) Handles butImportGCVW.Click
        If Not cboSavedGCVW.Text = "" Then
            CreateFolder(g_RootData & "\_temp\" & g_GoProject.WebID)
            CreateFolder(g_RootData & "\_temp\" & g_GoProject.GoUID)
            Dim FilesPath As String = ""
            If ToolStripComboBox1.SelectedIndex = 1 Then
                FilesPath = g_RootData & "\_temp\" & g_GoProject.WebID
            Else
                FilesPath = g_RootData & "\_temp\" & g_GoProject.GoUID
            End If
            Me.TextBox1.Text = ""
            Me.TextBox2.Text = ""
            Dim FileName As String = cboSavedGCVW.Text
            ' Mid from position 5 drops the four-character "gcvw" prefix, so "gcvwsales.txt"
            ' becomes "sales" after ".txt" is removed.
            Dim TemplateName As String = Mid(FileName, 5)
            TemplateName = TemplateName.Replace(".txt", "")
            Me.ToolStripTextBox1.Text = TemplateName
            Dim FileContents As String = ""
            ' If the file has gone missing since the list was filled, TextBox1 stays empty.
            If System.IO.File.Exists(FilesPath & "\" & FileName) Then
                FileContents = System.IO.File.ReadAllText(FilesPath & "\" & FileName)
            End If
            Me.TextBox1.Text = FileContents
        End If
    End Sub
    Private Sub cboSavedGCVW_Click(sender As System.Object, e As System.EventArgs) Handles cboSavedGCVW.Click
    End Sub
    Private Sub cboSavedGCVW_DropDown(sender As Object, e As System.EventArgs) Handles cboSavedGCVW.DropDown
        ' The list is rebuilt on each drop-down from the folder of the current source, so
        ' switching sources changes which saved files appear.
        cboSavedGCVW.Items.Clear()
        CreateFolder(g_RootData & "\_temp\" & g_GoProject.WebID)
        CreateFolder(g_RootData & "\_temp\" & g_GoProject.GoUID)
        Dim FilesPath As String = ""
        Dim filenames() As String
        If ToolStripComboBox1.SelectedIndex = 1 Then
            FilesPath = g_RootData & "\_temp\" & g_GoProject.WebID
        Else
            FilesPath = g_RootData & "\_temp\" & g_GoProject.GoUID
        End If
        filenames = System.IO.Directory.GetFiles(FilesPath, "*.txt")
        For Each fnx As String In filenames
            Dim FileName As String : Dim Path As String
            ' The bare file name placed in the list is what butImportGCVW_Click later joins back
            ' onto the same folder path.
            GetFileName(fnx, FileName, Path)
            Me.cboSavedGCVW.Items.Add(FileName)
        Next
    End Sub
End Class
