Imports System.IO
Imports GsGoGenericPrint

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#Region "Delegates"

#End Region


#End Region

#Region "GSID"
    Private Sub YearPlusGSIDToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YearPlusGSIDToolStripMenuItem.Click
        Dim sSQL As String
        Dim sPre As String = ""
        Dim dt As DataTable
        dt = nObj.Grid.DataSource
        Dim IDColumn As String

        If dt Is Nothing Then
            Exit Sub
        End If
        IDColumn = ""
        IDColumn = InputBox("Enter name of ID Field (i.e. CS_ID):")
        If IDColumn = "" Then
            Exit Sub
        End If

        Dim bOk As Boolean
        bOk = True
        If Not DataTableColumnExists(dt, "gsid") Then bOk = False
        If Not DataTableColumnExists(dt, IDColumn) Then
            bOk = False
        Else
            If dt.Columns(IDColumn).DataType.Name.ToLower <> "string" Then bOk = False
        End If
        If Not DataTableColumnExists(dt, "edittable") Then bOk = False
        If Not bOk Then
            MsgBox("Columns missing or wrong type", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If
        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = vbNo Then Exit Sub

        ''start
        RaiseEvent ShowWorking("Updating ID Column...", True)
        Application.DoEvents()
        Try

            For Each dr As Object In dt.Rows
                Dim sID As String = ""
                Dim iID As Integer = 0
                If IsDBNull(dr(IDColumn)) Then
                    iID = dr("gsid")
                Else
                    If dr(IDColumn).ToString.Length < 4 Then iID = dr("gsid")
                End If

                If iID <> 0 Then
                    sID = DateTime.Now.Year.ToString & "_" & iID.ToString.PadLeft(5, "0")
                    sSQL = "update " & dr("edittable") & " set " & IDColumn & " = '" & sID & "',  lastupdated = '" & DateTime.Now.ToString & "'"
                    sSQL = sSQL & " where gsid = " & iID.ToString
                    UpdateODBCTable(nObj.CN, dr("edittable"), sSQL)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")

        End Try
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Updating Asset Condition...", False)
        ''end

    End Sub
#End Region
#Region "RemoveDuplicates"
    Private Sub RemoveDuplicatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveDuplicatesToolStripMenuItem.Click
        Dim sSQL As String
        Dim sPre As String = ""
        Dim dt As DataTable
        dt = nObj.Grid.DataSource
        Dim iCol As Integer
        Dim IDColumn As String

        If dt Is Nothing Then
            Exit Sub
        End If
        IDColumn = ""
        IDColumn = InputBox("Enter Duplicate Column Name:", "DalneRex Go")
        If IDColumn = "" Then
            Exit Sub
        End If
        Dim cols() As String
        Dim s As String
        cols = IDColumn.Split(",")

        Dim bOk As Boolean
        bOk = True
        For Each s In cols
            If Not DataTableColumnExists(dt, s) Then
                bOk = False
            End If
        Next
        If Not DataTableColumnExists(dt, "edittable") Then bOk = False
        If Not bOk Then
            MsgBox("Remove Duplicates column missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If
        If MsgBox("You are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = vbNo Then Exit Sub

        ''start
        RaiseEvent ShowWorking("Removing Duplicates...", True)
        Application.DoEvents()
        Try
            Dim cn As New clsCN
            Dim sView As String = ""

            For Each dr As Object In dt.Rows
                sView = dr("edittable")
                If sView <> "" Then Exit For
            Next


            sSQL = "update " & sView & " set flagdelete = 1, lastupdated = '" & DateTime.Now.ToString
            sSQL = sSQL & "' where gsid not in (select min(gsid) from " & sView
            sSQL = sSQL & " group by " & IDColumn & ")"
            UpdateODBCTable(nObj.CN, sView, sSQL)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")

        End Try
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Clearing FlagReview...", False)
        ''end

    End Sub
#End Region

#Region "RemoveXYDuplicates"
    Private Sub RemoveXYDuplicatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveXYDuplicatesToolStripMenuItem.Click
        Dim sSQL As String
        Dim sPre As String = ""
        Dim dt As DataTable
        dt = nObj.Grid.DataSource


        If dt Is Nothing Then
            Exit Sub
        End If

        Dim bOk As Boolean
        bOk = True
        If Not DataTableColumnExists(dt, "xlong") Then bOk = False
        If Not DataTableColumnExists(dt, "ylat") Then bOk = False
        If Not DataTableColumnExists(dt, "edittable") Then bOk = False
        If Not bOk Then
            MsgBox("Remove XY Duplicates column missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If
        If MsgBox("You are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = vbNo Then Exit Sub

        ''start
        RaiseEvent ShowWorking("Removing Duplicates...", True)
        Application.DoEvents()
        Try
            Dim cn As New clsCN
            Dim sView As String = ""

            For Each dr As Object In dt.Rows
                sView = dr("edittable")
                If sView <> "" Then Exit For
            Next


            sSQL = "update " & sView & " set flagdelete = 1, lastupdated = '" & DateTime.Now.ToString
            sSQL = sSQL & "' where gsid not in (select min(gsid) from " & sView
            sSQL = sSQL & " group by xlong, ylat)"
            UpdateODBCTable(nObj.CN, sView, sSQL)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")

        End Try
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Clearing FlagReview...", False)
        ''end

    End Sub
#End Region


#Region "DeleteRecords"

    Private Sub RemoveDeletedRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveDeletedRecordsToolStripMenuItem.Click
        Dim sSQL As String
        Dim sPre As String = ""
        Dim dt As DataTable
        dt = nObj.Grid.DataSource

        If dt Is Nothing Then
            Exit Sub
        End If

        Dim bOk As Boolean
        bOk = True
        Dim cn As New clsCN
        Dim sView As String = ""
        sView = nObj.View
        Dim ds As DataSet
        ds = cn.modGetOdbcDataSet(nObj.CN, "select * from " & sView, "test", "")
        If ds Is Nothing Then bOk = False

        If Not DataTableColumnExists(dt, "flagdelete") Then bOk = False
        If Not bOk Then
            MsgBox("Remove Deleted Records column missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If
        If MsgBox("You are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = vbNo Then Exit Sub

        ''start
        RaiseEvent ShowWorking("Removing Deleted Records...", True)
        Application.DoEvents()
        Try
            sSQL = "delete " & sView & " where flagdelete = 1"
            DeleteODBCTable(nObj.CN, sView, sSQL)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")

        End Try
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Clearing FlagReview...", False)
        ''end

    End Sub


    Private Sub UnDeleteRecordsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnDeleteRecordsToolStripMenuItem.Click
        Dim sSQL As String
        Dim sPre As String = ""
        If nObj.Grid Is Nothing Then Exit Sub
        Dim dt As DataTable
        dt = nObj.Grid.DataSource
        If dt Is Nothing Then Exit Sub

        Dim bOk As Boolean
        bOk = True
        Dim cn As New clsCN
        Dim sView As String = ""
        sView = nObj.View
        Dim ds As DataSet
        ds = cn.modGetOdbcDataSet(nObj.CN, "select * from " & sView, "test", "")
        If ds Is Nothing Then bOk = False

        If Not DataTableColumnExists(dt, "flagdelete") Then bOk = False
        If Not bOk Then
            MsgBox("UnDelete Records column missing", MsgBoxStyle.Critical, "DalneRex Go")
            Exit Sub
        End If
        If MsgBox("You are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = vbNo Then Exit Sub

        ''start
        RaiseEvent ShowWorking("UnDeleting Records...", True)
        Application.DoEvents()
        Try
            sSQL = "update " & sView & " set flagdelete = 0, lastupdated = '" & DateTime.Now.ToString
            sSQL = sSQL & "' where flagdelete = 1"
            UpdateODBCTable(nObj.CN, sView, sSQL)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")

        End Try
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Clearing FlagReview...", False)
        ''end

    End Sub

#End Region
#Region "ToZalraDorToolStripMenuItem_Click"

    Private Sub ActivityMonitoringToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ActivityMonitoringToolStripMenuItem.Click
        Try
            Dim sFld As String = ""
            Dim sFile As String = ""
            GetFileName(g_RootWebIDPath.TrimEnd("\"), sFld, sFile)
            sFile = CheckforSlash(sFile) & "DashboardActivity.go.txt"
            RaiseEvent ToZalraDorSettings(sFile)
        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "FromZalraDorToolStripMenuItem_Click"
    Private Sub ActivityMonitoringToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActivityMonitoringToolStripMenuItem1.Click
        Dim sFld As String = ""
        Dim sFile As String = ""
        GetFileName(g_RootWebIDPath.TrimEnd("\"), sFld, sFile)
        sFile = CheckforSlash(sFile) & "DashboardActivity.go.txt"
        RaiseEvent FromZalraDorSettings(sFile)

    End Sub
#End Region
#Region "ToZalraDorViewsAndToolStripMenuItem_Click"

    Private Sub ViewsAndReportsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewsAndReportsToolStripMenuItem.Click
        Try
            Dim sFld As String = ""
            Dim sFile As String = ""
            GetFileName(g_RootWebIDPath.TrimEnd("\"), sFld, sFile)
            sFile = CheckforSlash(sFile) & "DashboardReportList.go.txt"
            RaiseEvent ToZalraDorSettings(sFile)

            GetFileName(g_RootWebIDPath.TrimEnd("\"), sFld, sFile)
            Dim spth As String
            spth = sFile
            sFile = CheckforSlash(sFile) & "DashboardReportList.go.txt"
            Dim sBuf As String
            sBuf = ""
            If File.Exists(sFile) Then sBuf = File.ReadAllText(sFile)
            Dim sLines() As String
            Dim s As String
            Dim sCol() As String
            Dim sLbl As String
            sLines = sBuf.Split(CChar("|"))
            For Each s In sLines
                If s.Trim <> "" Then
                    sCol = s.Split(CChar("^"))
                    sLbl = sCol(2).ToLower
                    If sCol(1).ToLower.EndsWith(".sql.txt") Then
                        RaiseEvent ToZalraDorSettings(CheckforSlash(spth) & sCol(1))
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub
#End Region
#Region "ToZalraDorViewsAndToolStripMenuItem_Click"

    Private Sub ViewsAndReportsToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewsAndReportsToolStripMenuItem1.Click
        Try
            Dim sFld As String = ""
            Dim sFile As String = ""
            GetFileName(g_RootWebIDPath.TrimEnd("\"), sFld, sFile)
            sFile = CheckforSlash(sFile) & "DashboardReportList.go.txt"
            RaiseEvent FromZalraDorSettings(sFile)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Print Printing Report"


    Private Sub SelectedRowsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectedRowsToolStripMenuItem.Click
        Try
            If nObj Is Nothing Then Exit Sub
            If nObj.Grid Is Nothing Then Exit Sub
            If nObj.Grid.SelectedRows.Count = 0 Then
                nObj.Grid.CurrentRow.Selected = True
            End If
            Dim ds As New DataSet
            ds.Tables.Add("results")
            ds.Tables(0).Columns.Add("Field", GetType(String))
            Dim dt As DataTable = ds.Tables(0)
            Dim i As Integer
            For i = 0 To nObj.Grid.SelectedRows.Count - 1
                ds.Tables(0).Columns.Add("Value" & (i + 1).ToString, GetType(String))

            Next
            Dim muid_g As String = ""
            Dim spath As String = CheckforSlash(g_RootData) & "common\Printing"
            Dim spath1 As String = CheckforSlash(g_RootData) & "_Temp\Printing"
            CreateFolder(spath)
            spath = sPath
            CreateFolder(spath)
            CreateFolder(spath1)
            ClearFolder(spath1)
            Dim dgr As DataGridViewRow
            Dim dgc As DataGridViewColumn
            Dim dr As DataRow
            For Each dgc In nObj.Grid.Columns
                If dgc.Visible Then
                    dr = ds.Tables(0).Rows.Add
                    dr("field") = dgc.Name
                End If
            Next
            i = 0
            Dim c As Integer = 0
            For Each dgr In nObj.Grid.SelectedRows
                i += 1
                c = 0
                For Each dgc In nObj.Grid.Columns
                    If dgc.Visible Then
                        c += 1
                        dr = ds.Tables(0).Rows(c - 1)
                        If Not IsDBNull(dgr.Cells(dgc.Name).Value) Then _
                            dr("value" & (i).ToString) = dgr.Cells(dgc.Name).Value.ToString
                    End If
                Next
                muid_g = dgr.Cells("muid_g").Value
                Try
                    Dim sImages() As String = Directory.GetFiles(CheckforSlash(g_RootMediaMapFolder) & muid_g)
                    c = 0
                    For Each s As String In sImages
                        If s.ToLower.EndsWith(".png") Then
                            c += 1
                            File.Copy(s, spath1 & "\" & i.ToString & "_img" & c.ToString & ".png", True)
                        End If
                        If s.ToLower.EndsWith(".jpg") Then
                            c += 1
                            File.Copy(s, spath1 & "\" & i.ToString & "_img" & c.ToString & ".jpg", True)
                        End If
                    Next
                Catch ex As Exception

                End Try

            Next

            ds.AcceptChanges()
            ds.WriteXml(spath1 & "\PrintFeature.xml", XmlWriteMode.WriteSchema)
            If File.Exists(spath & "\genericlogo.png") Then File.Copy(spath & "\genericlogo.png", spath1 & "\genericlogo.png", True)
            Dim f As New frmPickTable
            f.Button2.Enabled = True
            f.Text = "Pick Feature Report..."
            f.ListBox1.Items.Add("Generic Report")
            Dim sFiles() As String = Directory.GetFiles(spath, "*.goprint.exe")
            Dim sFN As String
            Dim sExt As String
            For Each s As String In sFiles
                GetFileName(s, sFN, sExt)
                f.ListBox1.Items.Add(sFN)
                f.Button2.Enabled = True
            Next
            If f.ListBox1.Items.Count > 0 Then f.ListBox1.SelectedIndex = 0
            f.ShowDialog()
            If f.Cancel Then
                f.Dispose()
                f = Nothing
                Exit Sub
            End If
            Try
                If f.ListBox1.SelectedItem = "Generic Report" Then
                    Dim f1 As New GsGoGenericPrint.Form1
                    f1.ReportPath = CheckforSlash(g_RootData) & "_Temp\printing"
                    f1.ShowDialog()
                    f1.Dispose()
                    f1 = Nothing

                Else
                    Dim objA As Process
                    objA = New Process
                    objA = Process.Start(spath & "\" & f.ListBox1.SelectedItem, CheckforSlash(g_RootData) & "_Temp\printing")
                    objA.WaitForExit()
                End If
            Catch ex As Exception

            End Try

            f.Dispose()
            f = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "DalneRex Go")

        End Try


    End Sub


#End Region
End Class
