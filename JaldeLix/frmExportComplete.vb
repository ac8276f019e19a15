''' <summary>
''' Tells that an export finished; Open Folder shows m_Folder, the export folder.
''' </summary>
Public Class frmExportComplete

    Friend m_Folder As String = ""

    Private Sub butOpenFolder_Click(sender As Object, e As EventArgs) Handles butOpenFolder.Click
        Try
            Dim p As New Process()
            p.StartInfo.UseShellExecute = True
            p.StartInfo.FileName = m_Folder
            p.Start()
        Catch ex As Exception
            AddGsGOErr("frmExportComplete", "butOpenFolder_Click", ex.Message)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
