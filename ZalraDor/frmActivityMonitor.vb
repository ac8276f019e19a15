Imports System.IO

''' <summary>
''' Edits DashboardActivity.go.txt, next to the WebID folder: one entry per table as
''' table^activity^description expression^true|false, entries separated by "|". Only entries
''' marked true go into the activity monitor's union.
''' </summary>
Friend Class frmActivityMonitor

    Private Function GetSettingsFile() As String
        Dim sFld As String = ""
        Dim sFile As String = ""
        GetFileName(g_RootWebIDPath.TrimEnd("\"), sFld, sFile)
        Return CheckforSlash(sFile) & "DashboardActivity.go.txt"
    End Function

    ''' <summary>
    ''' Lists the entries of the settings file, then each view of g_ViewList that has no entry yet,
    ''' unchecked.
    ''' </summary>
    Friend Sub LoadViews()
        Dim sFile As String = GetSettingsFile()
        Dim sBuf As String = ""
        Dim sTables As New List(Of String)
        DataGridView1.Rows.Clear()
        If File.Exists(sFile) Then sBuf = File.ReadAllText(sFile)
        For Each s As String In sBuf.Split("|"c)
            Dim sCol() As String = s.Trim.Split("^"c)
            If sCol.Length > 3 Then
                DataGridView1.Rows.Add(sCol(0), sCol(1), sCol(2), sCol(3).ToLower = "true")
                sTables.Add(sCol(0).ToLower)
            End If
        Next
        For Each sView As String In g_ViewList
            If sTables.IndexOf(sView.ToLower) < 0 Then
                DataGridView1.Rows.Add(sView, sView, "", False)
            End If
        Next
    End Sub

    Private Sub butSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butSave.Click
        Dim sBuf As String = ""
        DataGridView1.EndEdit()
        For Each dgr As DataGridViewRow In DataGridView1.Rows
            If Not dgr.IsNewRow AndAlso dgr.Cells(0).FormattedValue.ToString <> "" Then
                If sBuf <> "" Then sBuf &= "|"
                sBuf &= dgr.Cells(0).FormattedValue.ToString & "^" & dgr.Cells(1).FormattedValue.ToString & "^" & dgr.Cells(2).FormattedValue.ToString & "^"
                sBuf &= IIf(dgr.Cells(3).Value = True, "true", "false")
            End If
        Next
        File.WriteAllText(GetSettingsFile(), sBuf)
        Me.Close()
    End Sub

    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butCancel.Click
        Me.Close()
    End Sub
End Class
