''' <summary>
''' Asks which field links updated records to the workflow's records. cboUpdateLink offers the
''' workflow link options of the main form, in the same order as the caller's own list, and the
''' caller takes its SelectedIndex.
''' </summary>
Public Class frmPickLink

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        cboUpdateLink.Items.Clear()
        Try
            For Each strLink As String In modJaldeLix.g_Form.txtWFLinkOptions.Text.Split(",")
                cboUpdateLink.Items.Add(strLink)
            Next
        Catch ex As Exception

        End Try
        If cboUpdateLink.Items.Count > 0 Then cboUpdateLink.SelectedIndex = 0

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
