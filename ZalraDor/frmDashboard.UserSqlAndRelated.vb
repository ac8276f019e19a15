' Handles the dashboard's user-query, grid-update and related-record actions. It saves, lists and
' reopens user SQL text files in the folder that GetFileName derives from g_RootWebIDPath, so a
' saved query reappears in the drop-down. It runs row-by-row updates over the current grid's
' DataTable through UpdateODBCTable. It also drives the related grid, the media link panel, the
' reporter and the expression builder. The two update handlers share one sequence: confirm, raise
' ShowWorking, loop over the rows, then clear the filter when ToolStrip1 is OrangeRed and refill
' nObj's panel.
Imports GsGoGenericPrint
Imports System.IO
Imports System.Data.Odbc
Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These delegates give the signatures of the form's events. Of them, only ShowWorking and
    ''' LaunchReporter are raised in this code.
    ''' </summary>
    Public Delegate Sub AddRelateMediaEventHandler(ByVal argFiles As List(Of String), ByVal argMUIDG As String)
    Public Delegate Sub EditRowEventEventHandler(ByVal argRow As System.Windows.Forms.DataGridViewRow, ByVal CS As String)
    Public Delegate Sub EditRowEventSchemaEventHandler(ByVal argRow As System.Windows.Forms.DataGridViewRow, ByVal CS As String)
    Public Delegate Sub FromZalraDorSettingsEventHandler(ByVal argFile As String)
    Public Delegate Sub LaunchReporterEventHandler(ByVal argDS As DataSet, ByVal argName As String)
    Public Delegate Sub SaveGridImageEventHandler(ByVal argGrid As System.Windows.Forms.DataGridView, ByVal argFile As String)
    Public Delegate Sub ShowWorkingEventHandler(ByVal argMsg As String, ByVal argVisible As Boolean)
    Public Delegate Sub ToZalraDorSettingsEventHandler(ByVal argFile As String)
    Public Delegate Sub ZoomToEventEventHandler(ByVal argLat As Double, ByVal argLong As Double)

    ''' <summary>
    ''' Saves txtSQL as a named .sql.txt file after checking that the text has the wrapped form the
    ''' message describes.
    ''' </summary>
    Private Sub butSaveUserReport_Click(sender As System.Object, e As System.EventArgs) Handles butSaveUserReport.Click
        Dim FolderPath As String
        Dim FileName As String
        Dim ListName As String = ""
        Dim ListPath As String = ""
        Dim tmpViewName As String

        ' ListPath, as set by GetFileName from the root path without its trailing backslash, is
        ' the folder prefix for the saved file.
        Call GetFileName(g_RootWebIDPath.TrimEnd("\"), ListName, ListPath)
        ' The name prompt opens 200 pixels right of and below the form's top-left corner. For
        ' example, a form at Left 100 and Top 50 gives a prompt at 300, 250.
        Dim X As Single = 200
        X += Me.Left
        Dim Y As Single = 200
        Y = Me.Top + Y

        Dim bIsValid As Boolean = True
        ' The test runs on lowercased, trimmed text, which must start with "select" and end with "
        ' msqry". For example, "Select * from (select a from t) msqry" passes, while "select a
        ' from t" fails on its ending.
        If txtSQL.Text.ToLower.Trim.EndsWith(" msqry") = False Then bIsValid = False
        If txtSQL.Text.ToLower.Trim.StartsWith("select") = False Then bIsValid = False
        If bIsValid = False Then
            ShowMessage("Statement is not formatted properly." & vbCrLf & vbCrLf & "Select * from (<User Select Statement>) msqry", False)
            Exit Sub
        End If

        ' Drops the 8-character ".sql.txt" suffix from the loaded name, so "roads.sql.txt" is
        ' offered as "roads".
        If cboUserSQL.Text.ToLower.EndsWith(".sql.txt") Then tmpViewName = cboUserSQL.Text.Remove(cboUserSQL.Text.Length - 8)

        tmpViewName = InputBox("Enter Report Name - No Extension:", "DalneRex Go", tmpViewName, CInt(X), CInt(Y))
        ' InputBox returns an empty string on Cancel, so cancelling ends the save with nothing
        ' written.
        If tmpViewName = "" Then Exit Sub

        ' Uses the same ListPath prefix as the open and drop-down handlers, and the ".sql.txt"
        ' suffix that the drop-down filters on, so the saved file is listed there.
        FileName = ListPath & tmpViewName & ".sql.txt"
        ' On an overwrite the old file is deleted and rewritten after a Yes. Only a new file gets
        ' the "File Saved" confirmation.
        If File.Exists(FileName) Then
            If ShowMessage("File exists - Do you want to overwrite?", True) Then
                File.Delete(FileName)
                File.WriteAllText(FileName, txtSQL.Text)
            Else
                Exit Sub
            End If
        Else
            File.WriteAllText(FileName, txtSQL.Text)
            ShowMessage("File Saved", False)
        End If

    End Sub
    ''' <summary>
    ''' Shows frmMessage modally and returns True unless its Cancel flag is set after it closes.
    ''' With argYesNo False, the Yes button is hidden and No is relabelled OK, so only one button
    ''' remains.
    ''' </summary>
    Private Function ShowMessage(ByVal argMessage As String, ByVal argYesNo As Boolean) As Boolean
        Dim D As New frmMessage
        D.Label1.Text = argMessage
        If argYesNo = False Then
            D.butYes.Visible = False
            D.butNo.Text = "OK"
        End If
        D.ShowDialog()
        If D.Cancel Then
            ShowMessage = False
        Else
            ShowMessage = True
        End If

        D.Dispose()
        D = Nothing
    End Function
    Private Sub butOpenUserSQL_Click(sender As System.Object, e As System.EventArgs) Handles butOpenUserSQL.Click
        Dim FolderPath As String
        Dim FileName As String
        Dim ListName As String = ""
        Dim ListPath As String = ""
        Dim tmpSQL As String
        Call GetFileName(g_RootWebIDPath.TrimEnd("\"), ListName, ListPath)
        ' The combo text is the listed file name, suffix included, joined to the same ListPath. A
        ' typed name with no matching file does nothing.
        FileName = ListPath & cboUserSQL.Text
        If File.Exists(FileName) = False Then Exit Sub
        txtSQL.Text = File.ReadAllText(FileName)
    End Sub
    Private Sub cboUserSQL_DropDown(sender As System.Object, e As System.EventArgs) Handles cboUserSQL.DropDown
        Dim FolderPath As String
        Dim FileName As String
        Dim ListName As String = ""
        Dim ListPath As String = ""

        Call GetFileName(g_RootWebIDPath.TrimEnd("\"), ListName, ListPath)
        cboUserSQL.Items.Clear()
        ' The list is rebuilt each time it opens, so files saved since the last open appear.
        ' ListFiles is read before the loop, so GetFileName overwriting ListPath inside the loop
        ' does not change what is enumerated.
        Dim ListFiles() As String = Directory.GetFiles(ListPath.TrimEnd("\"))
        For Each Filex In ListFiles
            ' Only files ending in .sql.txt, in any case, are listed. The entry added is what
            ' GetFileName returns in ListName for that file.
            If Filex.ToLower.EndsWith(".sql.txt") Then
                Call GetFileName(Filex, ListName, ListPath)
                cboUserSQL.Items.Add(ListName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the current object's SQL in a modal text window. Nothing happens when no nObj is
    ''' loaded.
    ''' </summary>
    Private Sub ViewCurrentSQLToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewCurrentSQLToolStripMenuItem.Click
        If nObj Is Nothing Then Exit Sub
        Dim F As New frmText
        F.TextBox1.Text = nObj.SQL
        F.ShowDialog()
        F.Dispose()
        F = Nothing
    End Sub

    ''' <summary>
    ''' For each grid row with a zipcode, finds that zipcode in the gslayer table of the zip code
    ''' layer file. It writes that entry's x1 and y1 into xlong and ylat, with lastupdated, on the
    ''' row's edittable where gsid matches.
    ''' </summary>
    Private Sub CalculateLatLngByZipcodeToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CalculateLatLngByZipcodeToolStripMenuItem.Click
        Dim RenamingColumn As String = ""
        If nObj.Grid Is Nothing Then Exit Sub
        Dim dtWork As DataTable = nObj.Grid.DataSource
        If dtWork Is Nothing Then Exit Sub

        Dim bIsValid As Boolean = True
        If DataTableColumnExists(dtWork, "zipcode") = False Then bIsValid = False
        If DataTableColumnExists(dtWork, "edittable") = False Then bIsValid = False
        If bIsValid = False Then
            MsgBox("GeoCode columns missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If

        ' The layer file is checked before the confirmation prompt, so a missing file never asks
        ' the user to proceed.
        If File.Exists(g_RootWebIDPath & "\GeoSearchLayers\uszipcodes.gse.xml") = False Then
            MsgBox("Zip Code Layer is missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If
        If MsgBox("You are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then Exit Sub

        Dim row As Integer = 0
        RaiseEvent ShowWorking("Calculating Lat Lng...", True)
        Application.DoEvents()
        Try
            Dim sqlUPDATE As String = ""
            Dim zipcode As String = ""
            Dim lmX As Double
            Dim lmY As Double
            Dim gsID As Integer = 0
            Dim editTable As String = ""
            Dim j As Integer = 0
            Dim dsSchemaZip As New DataSet
            ' ReadSchema applies the schema stored inside the XML, so the layer's columns come
            ' back with their declared types.
            dsSchemaZip.ReadXml(g_RootWebIDPath & "\GeoSearchLayers\uszipcodes.gse.xml", XmlReadMode.ReadSchema)
            If DataTableColumnExists(dsSchemaZip.Tables(0), "zipcode") = False Then Exit Sub

            For Each rw In dtWork.Rows
                zipcode = ""
                lmX = 0
                lmY = 0
                gsID = 0
                editTable = ""
                j = 0
                zipcode = ""
                ' row is a 1-based count of rows visited. It is used only to tag debug output so a
                ' failing row can be identified.
                row += 1

                Dim rec As Object
                With rw
                    If IsDBNull(.Item("zipcode")) = False Then
                        zipcode = .Item("zipcode")
                        Try
                            ' First throws when no layer entry matches. The inner Catch then logs
                            ' the row and the loop moves on, so unmatched zipcodes are skipped
                            ' rather than ending the run.
                            rec = (From x In dsSchemaZip.Tables("gslayer").Rows
                                    Where x("zipcode") = zipcode
                                    Select x).First

                            If Not IsNothing(rec) Then
                                lmX = rec.Item("x1")
                                lmY = rec.Item("y1")
                                gsID = .Item("gsid")
                                ' The statement looks like: update parcels set lastupdated =
                                ' '<now>', xlong = '-81.5', ylat = '41.1' where gsid = 12. The
                                ' table name comes from the row's own edittable value.
                                sqlUPDATE = "update " & .Item("edittable") & " set "
                                sqlUPDATE += "lastupdated = '" & Date.Now.ToString & "', "
                                sqlUPDATE += "xlong = '" & lmX & "', "
                                sqlUPDATE += "ylat = '" & lmY & "'"
                                sqlUPDATE += " where gsid = " & gsID.ToString
                                ' The Boolean result of UpdateODBCTable is not checked here, so a
                                ' failed update is not reported.
                                Call UpdateODBCTable(nObj.CN, .Item("edittable"), sqlUPDATE)
                                GC.Collect()
                            End If
                        Catch ex As Exception
                            Debug.WriteLine(row.ToString & "-" & ex.Message)
                        End Try
                    End If
                End With

            Next
        Catch ex As Exception
            Debug.WriteLine(row.ToString & "-" & ex.Message)
        End Try
        ' Both update handlers use the same colour test. When ToolStrip1 is OrangeRed, the
        ' clear-filter handler runs before FillPanel. Either way the panel is refilled so the
        ' updated values are reloaded.
        If ToolStrip1.BackColor = Color.OrangeRed Then
            Call butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        ' The False argument hides the working indicator raised at the start.
        RaiseEvent ShowWorking("Updating Flow20PSI...", False)
    End Sub

    ''' <summary>
    ''' Rebuilds each row's geo from its GEOLIST text with STGeomFromText under spatial reference
    ''' 4326. Then, for that row only, it applies MakeValid.
    ''' </summary>
    Private Sub GeofromGeoList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RemoveBadGeometryToolStripMenuItem.Click
        Dim dtWork As DataTable = nObj.Grid.DataSource
        If dtWork Is Nothing Then Exit Sub

        'need to check columns geo, gsid, geolist
        Dim bIsValid As Boolean = True
        If DataTableColumnExists(dtWork, "geo") = False Then bIsValid = False
        If DataTableColumnExists(dtWork, "gsid") = False Then bIsValid = False
        If DataTableColumnExists(dtWork, "geolist") = False Then bIsValid = False
        If DataTableColumnExists(dtWork, "edittable") = False Then bIsValid = False
        If bIsValid = False Then
            MsgBox("Geometry columns missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If

        If MsgBox("You are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then Exit Sub

        RaiseEvent ShowWorking("Updating Geometry...", True)
        Application.DoEvents()
        Try
            Dim sqlUPDATE As String = ""
            Dim gsID As Integer
            For Each rw In dtWork.Rows
                ' gsid is converted to Integer. Any exception in the loop lands in the Catch,
                ' which reports it, stops the remaining rows and falls through to the refresh.
                gsID = rw("gsid")
                sqlUPDATE = "update " & rw("edittable") & " set geo = geometry::STGeomFromText(GEOLIST, 4326) "
                sqlUPDATE += " where gsid = " & gsID.ToString
                ' The MakeValid statement runs only when the rebuild reports success, so it never
                ' touches a row whose geo was not just rewritten.
                If UpdateODBCTable(nObj.CN, rw("edittable"), sqlUPDATE) Then
                    sqlUPDATE = "update " & rw("edittable") & " set geo = geo.MakeValid() "
                    sqlUPDATE += " where gsid = " & gsID.ToString
                    Call UpdateODBCTable(nObj.CN, rw("edittable"), sqlUPDATE)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try
        If ToolStrip1.BackColor = Color.OrangeRed Then
            Call butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Updating Flow20PSI...", False)
    End Sub

    ''' <summary>
    ''' Passes nObj's DataSet and view name to any LaunchReporter listener.
    ''' </summary>
    Private Sub ReporterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReporterToolStripMenuItem.Click
        If nObj Is Nothing = False Then
            RaiseEvent LaunchReporter(nObj.DS, nObj.View)
        End If
    End Sub

    ''' <summary>
    ''' Panel2 of SplitContainer10 is where butLinkMedia_Click places the media panel. Unchecking
    ''' collapses it.
    ''' </summary>
    Private Sub chkRelatedView_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkRelatedView.CheckedChanged
        If chkRelatedView.Checked Then
            SplitContainer10.Panel2Collapsed = False
        Else
            SplitContainer10.Panel2Collapsed = True
        End If
    End Sub

    ''' <summary>
    ''' DataGridView4 is cleared first, so it stays empty when there is no data, no current row or
    ''' no muid_g column. Otherwise FillRelatedGrid loads rows for the current row's muid_g.
    ''' </summary>
    Private Sub DataGridView1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridView1.SelectionChanged
        DataGridView4.DataSource = Nothing
        Dim MUIDG As String
        If DataGridView1.DataSource Is Nothing Then Exit Sub
        If DataGridView1.CurrentRow Is Nothing Then Exit Sub
        If DataTableColumnExists(DataGridView1.DataSource, "muid_g") Then
            MUIDG = DataGridView1.CurrentRow.Cells("muid_g").Value
            Call FillRelatedGrid(MUIDG)
        End If
        ' Runs the same handler as the media panel's back button, so an open panel does not stay
        ' tied to the previous row.
        If m_LinkMedia Is Nothing = False Then
            Call m_LinkMedia_BackButtonClicked()
        End If
    End Sub

    Private Sub butLinkMedia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butLinkMedia.Click
        ' Only one media panel exists at a time. A click while one is open does nothing.
        If m_LinkMedia Is Nothing Then
            ' The links panel and related grid are hidden so the media panel, reparented below,
            ' takes their place.
            panLinks.Visible = False
            DataGridView4.Visible = False
            m_LinkMedia = New frmLinkMedia


            Dim Muidx As String = ""
            If DataGridView1.CurrentRow IsNot Nothing AndAlso DataTableColumnExists(DataGridView1.DataSource, "muid_g") Then
                Muidx = DataGridView1.CurrentRow.Cells("muid_g").Value
            End If
            m_LinkMedia.MapMuidg = Muidx
            ' With no related row selected, media are loaded for the feature's muid_g, the Relate
            ' option is hidden and IdisMap is True. Otherwise the selected related row's muid_g is
            ' used and IdisMap is False.
            If DataGridView4.CurrentRow Is Nothing Then
                m_LinkMedia.ReportMuidg = ""
                m_LinkMedia.optMap.Text = "Feature"
                m_LinkMedia.optReport.Text = "Relate"
                m_LinkMedia.optReport.Visible = False
                m_LinkMedia.IdisMap = True
                m_LinkMedia.CheckIDS()
                m_LinkMedia.GetMediaFiles(m_LinkMedia.MapMuidg)
            Else
                m_LinkMedia.ReportMuidg = DataGridView4.CurrentRow.Cells("muid_g").Value
                m_LinkMedia.optMap.Text = "Feature"
                m_LinkMedia.optReport.Text = "Relate"
                m_LinkMedia.IdisMap = False
                m_LinkMedia.CheckIDS()
                m_LinkMedia.GetMediaFiles(m_LinkMedia.ReportMuidg)
            End If
            m_LinkMedia.butBack.Visible = True
            m_LinkMedia.Panel1.Parent = SplitContainer10.Panel2
        End If
    End Sub

    ''' <summary>
    ''' Sends a copy of the related grid's table to the reporter. The copy is needed because a
    ''' DataTable can belong to only one DataSet, and the grid's table may already be in another.
    ''' </summary>
    Private Sub butLinkReporter_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butLinkReporter.Click
        If DataGridView4.DataSource Is Nothing = False Then
            Dim dtWork As DataTable = DataGridView4.DataSource
            dtWork = dtWork.Copy
            Dim ds As New DataSet
            ds.Tables.Add(dtWork)
            ' The view name is "repnew", then the cboWF text, then "Inspection" when checked. For
            ' example, "Outfall" with the box checked gives "repnewOutfallInspection".
            Dim viewx As String = "repnew"
            viewx += cboWF.Text
            If chkUseInspection.Checked Then viewx += "Inspection"
            RaiseEvent LaunchReporter(ds, viewx)
        End If
    End Sub

    Private Sub butExport1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butExport1.Click

    End Sub

    ''' <summary>
    ''' Exports the related grid to CSV. The default file name follows the same rule as the reporter
    ''' view name.
    ''' </summary>
    Private Sub butExportLinkCSV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butExportLinkCSV.Click
        If DataGridView4.DataSource Is Nothing Then Exit Sub
        Dim F As New frmExport
        Dim fileName As String = ""
        Dim folderName As String
        ' Creates Documents\DalneRex Go\Export and its MS4 subfolder one level at a time.
        folderName = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        folderName += "\DalneRex Go"
        Call CreateFolder(folderName)
        folderName += "\Export"
        Call CreateFolder(folderName)
        Call CreateFolder(folderName & "\MS4")
        fileName = "repnew" & cboWF.Text
        If chkUseInspection.Checked Then fileName += "Inspection"

        ' Tag holds the folder from the last completed export, and it replaces the Documents
        ' default on later exports. It is only stored when the dialog is not cancelled.
        If butExportLinkCSV.Tag Is Nothing = False Then
            folderName = butExportLinkCSV.Tag
        End If

        F.TextBox2.Text = fileName
        F.TextBox1.Text = folderName
        F.ShowDialog()
        If F.Cancel = False Then
            folderName = F.TextBox1.Text
            Call ExportCSV(folderName, F.TextBox2.Text, DataGridView4.DataSource, True)
            butExportLinkCSV.Tag = folderName
        End If
        F.Dispose()
        F = Nothing
    End Sub

    ''' <summary>
    ''' Columns are loaded lazily. A table node, at level 1, gets its column list only the first
    ''' time it is selected, while it has no child nodes.
    ''' </summary>
    Private Sub TreeView3_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView3.AfterSelect

        Select Case e.Node.Level
            Case 0  'parent node
            Case 1  'table 
                If e.Node.Nodes.Count = 0 Then
                    Call GetColumnList(e.Node)
                End If
            Case 2  'column
        End Select

    End Sub
    ''' <summary>
    ''' Checking creates a single builder window owned by this form, 200 pixels from its corner.
    ''' Unchecking clears the view filter, empties the builder's list, then closes and disposes it.
    ''' m_ExpressionBuilder is set to Nothing so the next check creates a fresh one.
    ''' </summary>
    Private Sub chkBuildExpression_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkBuildExpression.CheckedChanged
        If chkBuildExpression.Checked Then
            butAddtoExpression.Enabled = True
            If m_ExpressionBuilder Is Nothing Then
                m_ExpressionBuilder = New frmExpressionBuilder
                m_ExpressionBuilder.TopLevel = True
                m_ExpressionBuilder.StartPosition = FormStartPosition.Manual
                m_ExpressionBuilder.Left = Me.Left + 200
                m_ExpressionBuilder.Top = Me.Top + 200
                m_ExpressionBuilder.Show(Me)
                ToolStrip1.Focus()
            End If
        Else
            butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            butAddtoExpression.Enabled = False
            m_ExpressionBuilder.ListBox1.Items.Clear()
            m_ExpressionBuilder.Close()
            m_ExpressionBuilder.Dispose()
            m_ExpressionBuilder = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Builds one condition from the column, operator and value combos. Single quotes in the value
    ''' are doubled so it stays one literal; for example, contains with O'Neil gives Name like
    ''' '%O''Neil%'. "is empty" ignores the value. Any other operator is placed verbatim between the
    ''' column and the quoted value, so "=" with 5 gives Col = '5'.
    ''' </summary>
    Private Sub butAddtoExpression_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butAddtoExpression.Click
        Dim newExp As String
        Select Case cboViewOper.Text.ToLower
            Case "startswith"
                newExp = cboViewCols.Text
                newExp += " like"
                newExp += " '" & cboViewValues.Text.Replace("'", "''") & "%'"
            Case "endswith"
                newExp = cboViewCols.Text
                newExp += " like"
                newExp += " '%" & cboViewValues.Text.Replace("'", "''") & "'"
            Case "contains"
                newExp = cboViewCols.Text
                newExp += " like"
                newExp += " '%" & cboViewValues.Text.Replace("'", "''") & "%'"
            Case "is empty"
                newExp = "(" & cboViewCols.Text & " is null or " & cboViewCols.Text & " = '')"
            Case Else
                newExp = cboViewCols.Text
                newExp += " " & cboViewOper.Text
                newExp += " '" & cboViewValues.Text.Replace("'", "''") & "'"
        End Select
        m_ExpressionBuilder.AddExpression(newExp)
    End Sub

    ''' <summary>
    ''' Pointer entry moves focus to the dashboard, and the paired MouseLeave handler returns it to
    ''' ToolStrip1.
    ''' </summary>
    Private Sub m_ExpressionBuilder_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles m_ExpressionBuilder.MouseEnter
        Me.Focus()
    End Sub
    Private Sub m_ExpressionBuilder_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles m_ExpressionBuilder.MouseLeave
        ToolStrip1.Focus()
    End Sub
    ''' <summary>
    ''' Builds a connection string from nObj.CN through clsCN and passes it, with the current view
    ''' name, to CreateRoadSearchTable.
    ''' </summary>
    Private Sub RoadSearchMoelToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RoadSearchMoelToolStripMenuItem.Click
        CreateRoadSearchTable(New clsCN().GetConnectionString(nObj.CN), nObj.View)
    End Sub

End Class
