' Handles the dashboard's user-report tree menu, recalculates hydrant flow columns for the rows
' shown in the current grid, and lists media files for a related record. Report definitions are
' kept in a pipe-separated text file, DashboardReportList.go.txt, in the folder that holds
' g_RootWebIDPath. Add, edit and delete each read that file, rewrite it whole, then call
' FillReportList to rebuild the tree. The two flow handlers read rows from the DataTable bound to
' nObj.Grid, compute a value per row with clsGoHydrantCalc, and issue one UPDATE per row through
' UpdateODBCTable. Each flow handler then reloads the grid with nObj.FillPanel.
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient
Imports System, System.IO, System.Text, System.Net.Mail
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports GsGoGenericPrint
Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All three menu items are hidden on every mouse down, so items left visible by an earlier
    ''' click never carry over; the menu opens only on a right click when g_LocalDashboard is set.
    ''' </summary>
    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        EditReportMenuItem1.Visible = False
        DeleteReportMenuItem1.Visible = False
        AddReportMenuItem1.Visible = False
        If g_LocalDashboard = True Then
            If e.Button = MouseButtons.Right Then
                ' GetNodeAt returns Nothing when the click lands on empty space, so nothing
                ' happens there.
                Dim currentMouseOverNode As TreeNode = TreeView1.GetNodeAt(e.Location)
                If Not (currentMouseOverNode Is Nothing) Then
                    ' Selecting the clicked node matters because the Add, Edit and Delete handlers
                    ' act on TreeView1.SelectedNode, not on the mouse position.
                    TreeView1.SelectedNode = currentMouseOverNode
                    ' Top-level nodes get no menu.
                    If currentMouseOverNode.Parent Is Nothing Then
                    ElseIf currentMouseOverNode.Parent.Level = 0 And currentMouseOverNode.Parent.Text.ToLower = "user reports" Then
                        ' A folder directly under the top-level "user reports" node offers Add
                        ' only.
                        AddReportMenuItem1.Visible = True
                        ContextMenuStrip1.Show(TreeView1, e.Location)
                    ElseIf currentMouseOverNode.Level = 2 AndAlso currentMouseOverNode.Parent.Parent.Text.ToLower = "user reports" Then
                        ' A report two levels down under "user reports" offers Edit and Delete,
                        ' unless it sits in a folder named "schema".
                        If Not currentMouseOverNode.Parent.Text.ToLower = "schema" Then
                            EditReportMenuItem1.Visible = True
                            DeleteReportMenuItem1.Visible = True
                            ContextMenuStrip1.Show(TreeView1, e.Location)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the add dialog: ComboBox1 lists views from g_ViewList plus .sql.txt files, and
    ''' ComboBox2 lists the sibling folders of the selected folder, excluding "schema".
    ''' </summary>
    Private Sub AddReportMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddReportMenuItem1.Click
        Dim obj As TreeNode
        Dim aObj As New frmAddReport
        Dim xStr As String
        Dim aName As String
        Dim aFolder As String
        For Each xStr In g_ViewList
            aObj.ComboBox1.Items.Add(xStr)
        Next
        For Each obj In TreeView1.SelectedNode.Parent.Nodes
            If Not obj.Text.ToLower = "schema" Then
                aObj.ComboBox2.Items.Add(obj.Text)
            End If
        Next

        ' GetFileName fills aName and aFolder from the path, so the folder that contains
        ' g_RootWebIDPath is the one scanned.
        GetFileName(g_RootWebIDPath.TrimEnd("\"), aName, aFolder)
        Dim lResult() As String = Directory.GetFiles(aFolder.TrimEnd("\"))
        For Each xStr In lResult
            ' Files ending in ".sql.txt" are offered alongside the views, under the name
            ' GetFileName returns for them.
            If xStr.ToLower.EndsWith(".sql.txt") = True Then
                GetFileName(xStr, aName, aFolder)
                aObj.ComboBox1.Items.Add(aName)
            End If
        Next
        aObj.ShowDialog()
        ' Cancel is False only when the dialog was accepted; otherwise the file is left untouched.
        If aObj.Cancel = False Then

            GetFileName(g_RootWebIDPath.TrimEnd("\"), aName, aFolder)
            aFolder = CheckforSlash(aFolder) & "DashboardReportList.go.txt"

            Dim bStr As String = ""
            If File.Exists(aFolder) Then
                bStr = File.ReadAllText(aFolder)
            End If
            ' Trimming whitespace and trailing pipes before appending avoids empty entries; for
            ' example "A^v^f|" becomes "A^v^f", then "A^v^f|New^view^folder".
            bStr = bStr.Trim
            bStr = bStr.TrimEnd("|")

            '** User Reports|Cable Attachment DP
            bStr = bStr & "|" & aObj.TextBox1.Text & "^" & aObj.ComboBox1.Text & "^" & aObj.ComboBox2.Text

            ' The whole list file is overwritten and the tree rebuilt from it.
            File.WriteAllText(aFolder, bStr)
            FillReportList()
        End If
        aObj.Dispose()
        aObj = Nothing
    End Sub
    ''' <summary>
    ''' Opens the same dialog prefilled with the selected report, removes its old entry from the
    ''' list file and appends the edited one.
    ''' </summary>
    Private Sub EditReportMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditReportMenuItem1.Click
        Dim aObj As New frmAddReport
        Dim obj As TreeNode
        Dim pan As clsPanel
        Dim xStr As String
        Dim f() As String
        Dim flines() As String
        Dim fstr As String
        Dim wStr As String
        For Each xStr In g_ViewList
            aObj.ComboBox1.Items.Add(xStr)
        Next

        ' The selected node is a report inside a folder, so the folder choices come from the
        ' grandparent's children.
        For Each obj In TreeView1.SelectedNode.Parent.Parent.Nodes
            If Not obj.Text.ToLower = "schema" Then
                aObj.ComboBox2.Items.Add(obj.Text)
            End If
        Next

        obj = TreeView1.SelectedNode
        aObj.TextBox1.Text = obj.Text
        ' The node's Tag holds a clsPanel; its ViewName is the second field used to find the
        ' report's stored entry.
        pan = obj.Tag
        aObj.ComboBox1.Text = pan.ViewName
        aObj.ComboBox2.Text = obj.Parent.Text

        aObj.ShowDialog()

        If aObj.Cancel = False Then

            Dim aName As String
            Dim aFolder As String
            GetFileName(g_RootWebIDPath.TrimEnd("\"), aName, aFolder)
            aFolder = CheckforSlash(aFolder) & "DashboardReportList.go.txt"

            Dim fstr1 As String = ""
            If File.Exists(aFolder) Then
                fstr1 = File.ReadAllText(aFolder)
            End If
            ' fstr2 keeps the file text as read, untrimmed; removals are applied to it rather than
            ' to the split copy.
            Dim fstr2 As String = fstr1
            fstr1 = fstr1.Trim
            fstr1 = fstr1.TrimEnd("|")

            flines = fstr1.Split("|")
            For Each wStr In flines
                If wStr.Trim <> "" Then
                    ' Each entry has the form name^view^folder; all three fields are compared
                    ' without regard to case.
                    f = wStr.Split("^")
                    If f(2).ToLower = obj.Parent.Text.ToLower Then
                        If f(0).ToLower = obj.Text.ToLower Then
                            If f(1).ToLower = pan.ViewName.ToLower Then
                                ' The pattern removes a leading pipe plus the exact escaped entry
                                ' only when another pipe or trailing whitespace follows, so
                                ' "|Pole^v^f" is not stripped out of "|Pole^v^fX".
                                fstr2 = Regex.Replace(fstr2, "\|" & Regex.Escape(wStr) & "(?=\||\s*$)", "")
                            End If
                        End If
                    End If
                End If
            Next
            ' The edited entry is appended after the removal, so an edited report moves to the end
            ' of the file.
            fstr1 = fstr2
            '** User Reports|Cable Attachment DP
            fstr1 = fstr1 & "|" & aObj.TextBox1.Text & "^" & aObj.ComboBox1.Text & "^" & aObj.ComboBox2.Text

            File.WriteAllText(aFolder, fstr1)
            FillReportList()
        End If
        aObj.Dispose()
        aObj = Nothing
    End Sub
    ''' <summary>
    ''' Uses the same name, view and folder match as Edit to remove the selected report's entry,
    ''' then rewrites the file without appending anything.
    ''' </summary>
    Private Sub DeleteReportMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteReportMenuItem1.Click
        Dim obj As TreeNode
        Dim pan As clsPanel
        Dim xStr As String
        Dim f() As String
        Dim flines() As String
        Dim fstr As String
        Dim wStr As String
        Dim aName As String
        Dim aFolder As String

        obj = TreeView1.SelectedNode
        pan = obj.Tag

        GetFileName(g_RootWebIDPath.TrimEnd("\"), aName, aFolder)
        aFolder = CheckforSlash(aFolder) & "DashboardReportList.go.txt"

        Dim fstr1 As String = ""
        If File.Exists(aFolder) Then
            fstr1 = File.ReadAllText(aFolder)
        End If
        Dim fstr2 As String = fstr1
        fstr1 = fstr1.Trim
        fstr1 = fstr1.TrimEnd("|")
        flines = fstr1.Split("|")
        For Each wStr In flines
            If wStr.Trim <> "" Then
                f = wStr.Split("^")
                If f(2).ToLower = obj.Parent.Text.ToLower Then
                    If f(0).ToLower = obj.Text.ToLower Then
                        If f(1).ToLower = pan.ViewName.ToLower Then
                            fstr2 = Regex.Replace(fstr2, "\|" & Regex.Escape(wStr) & "(?=\||\s*$)", "")
                        End If
                    End If
                End If
            End If
        Next
        fstr1 = fstr2
        ' The file is written even when no entry matched, leaving its contents as read.
        File.WriteAllText(aFolder, fstr1)
        FillReportList()
    End Sub
    ''' <summary>
    ''' The first Try covers validation and confirmation; a failure there returns before ShowWorking
    ''' is raised.
    ''' </summary>
    Private Sub UpdateFlowGPMToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UpdateFlowGPMToolStripMenuItem.Click
        Dim xSQL As String
        Dim dt As DataTable = Nothing
        Try
            xSQL = ""
            '** Get the column names
            dt = CType(nObj.Grid.DataSource, DataTable)
            If dt Is Nothing Then Return
            Dim xok As Boolean = True
            ' All five columns must be present or nothing is updated.
            If DataTableColumnExists(dt, "fhcoeficient") = False Then xok = False
            If DataTableColumnExists(dt, "fhdiameter") = False Then xok = False
            If DataTableColumnExists(dt, "fhflowpressure") = False Then xok = False
            If DataTableColumnExists(dt, "fhflowgpm") = False Then xok = False
            If DataTableColumnExists(dt, "edittable") = False Then xok = False

            If xok = False Then
                MsgBox("FlowGPM columns missing", MsgBoxStyle.Critical, "DalneRex Go")
                Return
            End If

            If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then Return
            ' ShowWorking True here is paired with the False raised at the end of the handler.
            RaiseEvent ShowWorking("Updating FlowGPM...", True)

            ' DoEvents lets the working indicator paint before the row loop blocks the UI thread.
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
            Return
        End Try
        Try
            Dim xl As New clsGoHydrantCalc
            ' Rows whose flow pressure is null or not above zero are skipped.
            For Each dr In dt.Rows
                If Not IsDBNull(dr("fhflowpressure")) Then
                    If dr("fhflowpressure") > 0 Then
                        ' A null or zero coefficient falls back to 0.9 and a null or zero diameter
                        ' to 2.5; for a row with a null coefficient, diameter 0 and pressure 50,
                        ' CalculateHydrantFlow_GPM(50) runs with 0.9 and 2.5.
                        Dim xCoef As Double = 0.9
                        If Not IsDBNull(dr("fhcoeficient")) Then xCoef = dr("fhcoeficient")
                        Dim xDia As Double = 2.5
                        If Not IsDBNull(dr("fhdiameter")) Then xDia = dr("fhdiameter")
                        If xDia = 0 Then xDia = 2.5
                        If xCoef = 0 Then xCoef = 0.9
                        ' One calculator is reused, with both properties set again for every row
                        ' so no earlier row's values carry over.
                        xl.Hydrant_Coef = xCoef
                        xl.Hydrant_Diameter = xDia
                        Dim xVal As Double = xl.CalculateHydrantFlow_GPM(dr("fhflowpressure"))
                        Dim gRow As Integer = dr("gsid")
                        Dim tStr As String
                        ' The target table comes from each row's edittable column, so one grid can
                        ' update several tables; lastupdated gets the local time as a string.
                        tStr = "update " & dr("edittable") & " set fhflowgpm = " & xVal.ToString & ",  lastupdated = '" & DateTime.Now.ToString & "'"
                        xSQL = tStr & " where gsid = " & gRow.ToString
                        ' Each row is committed on its own, so an exception stops the loop with
                        ' earlier rows already updated, as the message says.
                        UpdateODBCTable(nObj.CN, dr("edittable"), xSQL)
                    End If
                End If
            Next 'dr
            xl = Nothing
        Catch ex As Exception
            MsgBox("FlowGPM update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try
        ' When the toolbar is OrangeRed, the view filter is cleared through its button handler
        ' before the panel reloads.
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Updating FlowGPM...", False)
    End Sub
    ''' <summary>
    ''' Guards against a missing panel, grid or data source before the cast; here the checks and the
    ''' prompt sit outside any Try.
    ''' </summary>
    Private Sub UpdateFlow20PSIToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UpdateFlow20PSIToolStripMenuItem.Click
        If nObj Is Nothing Then Return
        If nObj.Grid Is Nothing Then Return
        If nObj.Grid.DataSource Is Nothing Then Return
        Dim xSQL As String = ""
        '** Get the column names
        Dim dt As DataTable = CType(nObj.Grid.DataSource, DataTable)
        If dt Is Nothing Then Return
        Dim xok As Boolean = True
        If DataTableColumnExists(dt, "flow20psi") = False Then xok = False
        If DataTableColumnExists(dt, "fhstaticpressure") = False Then xok = False
        If DataTableColumnExists(dt, "fhresidualpressure") = False Then xok = False
        If DataTableColumnExists(dt, "fhflowgpm") = False Then xok = False
        If DataTableColumnExists(dt, "edittable") = False Then xok = False

        If xok = False Then
            MsgBox("Flow20PSI columns missing", MsgBoxStyle.Critical, "DalneRex Go")
            Return
        End If

        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then Return
        RaiseEvent ShowWorking("Updating Flow20PSI...", True)

        Application.DoEvents()
        Try
            Dim xl As New clsGoHydrantCalc
            For Each dr In dt.Rows
                ' Only rows with a positive fhflowgpm are recalculated; null static or residual
                ' pressure is passed as 0.
                If Not IsDBNull(dr("fhflowgpm")) Then
                    If dr("fhflowgpm") > 0 Then
                        Dim xSP As Double = 0.0
                        If Not IsDBNull(dr("fhstaticpressure")) Then xSP = dr("fhstaticpressure")
                        Dim xRP As Double = 0.0
                        If Not IsDBNull(dr("fhresidualpressure")) Then xRP = dr("fhresidualpressure")
                        Dim xGPM As Double = dr("fhflowgpm")
                        Dim xVal As Double = xl.CalculateHydrantFlow_20PSI(xSP, xRP, xGPM)
                        Dim gRow As Integer = dr("gsid")
                        Dim tStr As String
                        tStr = "update " & dr("edittable") & " set flow20psi = " & xVal.ToString & ",  lastupdated = '" & DateTime.Now.ToString & "'"
                        xSQL = tStr & " where gsid = " & gRow.ToString
                        ' Each row is written on its own, so an error partway through leaves
                        ' earlier rows updated.
                        UpdateODBCTable(nObj.CN, dr("edittable"), xSQL)
                    End If
                End If
            Next 'dr
            xl = Nothing
        Catch ex As Exception
            MsgBox("Flow20PSI update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Updating Flow20PSI...", False)
    End Sub
    ''' <summary>
    ''' argFolder is relative to g_RootMediaMapFolder; passing Nothing only clears the list.
    ''' </summary>
    Private Sub GetRelateMedia(ByVal argFolder As String)
        Dim fileName As String = ""
        Dim fileFolder As String = ""
        Dim lv As ListView = lsvRelateMedia
        ' Any exception, such as a missing folder, is swallowed, leaving the list empty or partly
        ' filled.
        Try

            lv.Items.Clear()
            ' Copy and paste stay disabled after every refresh.
            butRelateCopy.Enabled = False
            butRelatePasteFile.Enabled = False

            If Not argFolder Is Nothing Then
                Dim lFolder As String = CheckforSlash(g_RootMediaMapFolder) & argFolder
                ' The relative folder is kept on the list view's Tag.
                lv.Tag = argFolder
                Dim lResult() As String = Directory.GetFiles(lFolder)
                Dim xStr As String
                For Each xStr In lResult
                    GetFileName(xStr, fileName, fileFolder)
                    Dim flParts() As String
                    Dim flExt As String = ""
                    ' The extension is the text after the last dot, so "site.photo.JPG" gives
                    ' "jpg"; a name without a dot uses the whole name.
                    flParts = fileName.Split(".")
                    flExt = flParts(flParts.Length - 1).ToLower
                    Dim strCompare As String
                    Dim objItem As ListViewItem
                    strCompare = flExt.ToUpper
                    ' Each item is keyed by its full path and gets an icon index by type: 10
                    ' images, 11 PDF, 12 DOC, 13 XLS, 14 DWG, 8 anything else.
                    Select Case strCompare
                        Case "JPG", "GIF", "BMP", "PNG"
                            objItem = lv.Items.Add(xStr, fileName, 10)
                        Case "PDF"
                            objItem = lv.Items.Add(xStr, fileName, 11)
                        Case "DOC"
                            objItem = lv.Items.Add(xStr, fileName, 12)
                        Case "XLS"
                            objItem = lv.Items.Add(xStr, fileName, 13)
                        Case "DWG"
                            objItem = lv.Items.Add(xStr, fileName, 14)
                        Case Else
                            objItem = lv.Items.Add(xStr, fileName, 8)
                    End Select
                    objItem.SubItems.Add(flExt.ToLower)
                    Dim objImageInfo As New FileInfo(xStr)
                    ' Size is divided by 1000, not 1024; a 2048-byte file shows as "2.0 KB".
                    Dim fSize As String = Format(objImageInfo.Length / 1000, "0.0 KB")
                    objItem.SubItems.Add(fSize)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
