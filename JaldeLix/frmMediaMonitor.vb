' Lists media log files kept in blob storage under the "lm" prefix, and lets the user view or
' delete them, next to a grid showing a copy of the in-memory media log. RefreshCloudList builds a
' table with one row per blob and marks whether a copy exists under the local media root. It also
' records the total byte size in m_MediaSize, which the delete handler then reduces. Viewing opens
' the local copy, downloading it first when the row is not marked local. Errors are reported
' through ShowMessageGo rather than thrown.
Imports System.IO
Imports JaldeLix.GalveRio
Imports ZalraDor.GalveRio

Public Class frmMediaMonitor
    ''' <summary>
    ''' Sum of blob sizes in bytes from the last cloud refresh, lowered by each successful delete.
    ''' </summary>
    Private m_MediaSize As Double

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        RefreshXML()

    End Sub
    Friend Sub RefreshXML()
        ' Fill Data Grid from XML File

        DataGridView1.DataSource = Nothing
        If g_MediaLog IsNot Nothing Then
            ' Binding a copy means sorting the grid never reorders or edits g_MediaLog itself.
            DataGridView1.DataSource = g_MediaLog.Tables(0).Copy
            ' Sort la grid
            DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Descending)
        End If
    End Sub
    Friend Sub RefreshCloudList()
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim dsCloud As DataSet = New DataSet
            Dim Table1 As DataTable = dsCloud.Tables.Add("cloud")
            Table1.Columns.Add("FileDate", GetType(DateTime))
            Table1.Columns.Add("Local", GetType(Boolean))
            Table1.Columns.Add("Folder", GetType(String))
            Table1.Columns.Add("Name", GetType(String))
            Table1.Columns.Add("Size", GetType(Double))
            Dim itemRow As DataRow
            Dim foldername As String
            Dim filename As String
            Dim TotalSize As Double = 0
            Dim folderRoot As String
            ' The result is joined directly to a folder name with no separator added, both here
            ' and in the view handler.
            folderRoot = CheckforSlash(g_RootMediaMapFolder)
            '
            ' Get Folders list of Media log files
            '
            Dim lstFolder As List(Of String)
            ' storage
            lstFolder = g_Blob.QueryBlobsFolders("lm")

            For Each foldername In lstFolder

                ' Each subfolder is queried separately, so blobs sitting directly under "lm" are
                ' not listed.
                For Each One As GalveRio.GoCloudBlob In g_Blob.QueryBlobs("lm/" & foldername)
                    filename = One.Name
                    itemRow = Table1.Rows.Add()
                    ' The lowercase keys still find the columns added above, because DataTable
                    ' column lookup falls back to a case-insensitive match.
                    itemRow("filedate") = One.Blob.Properties.LastModifiedUtc.ToLocalTime
                    ' This is the same path the view handler opens, so "local" tells it whether a
                    ' download is needed.
                    itemRow("local") = File.Exists(folderRoot & foldername & "\" & filename)
                    itemRow("folder") = foldername
                    itemRow("name") = filename
                    itemRow("size") = One.Blob.Properties.Length
                    TotalSize += itemRow("size")
                Next


            Next
            m_MediaSize = TotalSize
            ' Bytes are divided by 1,000,000, so 2,500,000 bytes shows as "2.50 MB".
            statusSize.Text = Format(TotalSize / 1000000, "0.00 MB")
            DataGridView2.DataSource = Nothing
            DataGridView2.DataSource = Table1
            ' Sort la grid
            DataGridView2.Sort(DataGridView2.Columns(0), System.ComponentModel.ListSortDirection.Descending)
            statusCount.Text = DataGridView2.Rows.Count
            statusLastRefresh.Text = DateTime.Now.ToString


        Catch ex As Exception
            ShowMessageGo(False, ex.Message)
        End Try
        ' This line sits after the Try block, so the cursor is restored even when listing fails.
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub butRefresh_Click(sender As Object, e As System.EventArgs) Handles butRefresh.Click
        RefreshXML()
    End Sub

    Private Sub butRefreshList_Click(sender As Object, e As System.EventArgs) Handles butRefreshList.Click
        Me.Cursor = Cursors.WaitCursor
        RefreshCloudList()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns True unless the dialog reports Cancel. Passing True relabels the buttons as Yes and
    ''' No for a confirmation.
    ''' </summary>
    Private Function ShowMessageGo(argYesNo As Boolean, argMsg As String) As Boolean
        Dim frmMsg As frmMessage
        Dim Good As Boolean = False
        frmMsg = New frmMessage
        frmMsg.label1.Text = argMsg
        If argYesNo = True Then
            frmMsg.Button2.Text = "Yes"
            frmMsg.Button1.Text = "No"
        End If
        frmMsg.ShowDialog()
        If frmMsg.Cancel = True Then
            Good = False
        Else
            Good = True
        End If
        frmMsg.Dispose()
        frmMsg = Nothing
        ShowMessageGo = Good
    End Function

    Private Sub butDeleteMedia_Click(sender As System.Object, e As System.EventArgs) Handles butDeleteMedia.Click
        Try
            Dim RowX As DataGridViewRow
            Dim Size As Double
            RowX = DataGridView2.CurrentRow
            ' The total is read before the confirmation dialog and lowered by the row's size
            ' afterwards.
            Size = m_MediaSize
            If ShowMessageGo(True, "Are you sure want to delete this file?" & vbCrLf & RowX.Cells("name").Value) = True Then
                ' p séparateur / exemple  "/lm/folder"
                ' DeleteBlob gives False when the delete fails; the row and the total are then kept.
                If g_Blob.DeleteBlob("lm/" & RowX.Cells("folder").Value, RowX.Cells("name").Value) = False Then
                    ShowMessageGo(False, "The file could not be deleted." & vbCrLf & RowX.Cells("name").Value)
                    Exit Sub
                End If
                ' For example, a 5,000,000-byte total minus a 1,200,000-byte row leaves 3,800,000,
                ' shown as "3.80 MB".
                m_MediaSize = Size - RowX.Cells("size").Value
                ' The row is removed only after DeleteBlob succeeds, so a failed delete leaves the
                ' row listed.
                DataGridView2.Rows.Remove(RowX)
                statusCount.Text = DataGridView2.Rows.Count
                statusSize.Text = Format(m_MediaSize / 1000000, "0.00 MB")
            End If
        Catch ex As Exception
            ShowMessageGo(False, ex.Message)
        End Try
    End Sub

    Private Sub butViewMedia_Click(sender As System.Object, e As System.EventArgs) Handles butViewMedia.Click
        Dim RowX As DataGridViewRow
        Dim Path As String
        Dim folderRoot As String
        RowX = DataGridView2.CurrentRow
        If RowX Is Nothing Then Exit Sub
        folderRoot = CheckforSlash(g_RootMediaMapFolder)
        ' check if exist
        If RowX.Cells("local").Value = True Then
            Path = folderRoot & RowX.Cells("folder").Value & "\" & RowX.Cells("name").Value
            LaunchFile(Path)
        Else
            ' The file is downloaded into the row's folder under the local root, then opened from
            ' the same path the local branch would use.
            g_Blob.DownloadTo("lm/" & RowX.Cells("folder").Value, RowX.Cells("name").Value, folderRoot & RowX.Cells("folder").Value)
            Path = folderRoot & RowX.Cells("folder").Value & "\" & RowX.Cells("name").Value

            LaunchFile(Path)

        End If
    End Sub

    Private Sub LaunchFile(argFile As String)
        Try
            Dim startInfo As New ProcessStartInfo()
            ' Shell execute opens the file with whatever application is registered for its
            ' extension, instead of running it as an executable.
            startInfo.UseShellExecute = True
            startInfo.FileName = argFile
            Process.Start(startInfo)
        Catch ex As Exception
            ShowMessageGo(False, ex.Message)
        End Try

    End Sub
End Class
