''' <summary>
''' Dialog that edits a device name and prompt; callers read Cancel after it closes to learn whether
''' the user confirmed. The active checkbox follows whether any ListView2 item is checked.
''' </summary>
Public Class frmEditDevice

    ''' <summary>
    ''' Starts True so closing the form by any means except a confirmed Button2 reads as cancelled.
    ''' </summary>
    Dim m_cancel As Boolean = True

    Friend ReadOnly Property Cancel() As Boolean
        Get
            Return m_cancel
        End Get
    End Property

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' An empty name shows the warning and keeps the form open, leaving m_cancel True.
        If txtName.Text = "" Then
            labWarning.Visible = True
        Else
            ' A blank prompt takes the name, so name "Pump" gives prompt "Pump".
            If txtPrompt.Text = "" Then
                txtPrompt.Text = txtName.Text
            End If
            m_cancel = False
            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        m_cancel = True
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim i As Windows.Forms.ListViewItem
        For Each i In ListView2.Items
            i.Checked = True
        Next
        ' Set directly because an empty list raises no ItemChecked event to update it.
        chkIsActive.Checked = True
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim i As Windows.Forms.ListViewItem
        For Each i In ListView2.Items
            i.Checked = False
        Next
        chkIsActive.Checked = False
    End Sub

    Private Sub ListView2_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListView2.ItemChecked
        ' Leaves chkIsActive checked only while at least one item is checked.
        chkIsActive.Checked = False
        If ListView2.CheckedItems.Count > 0 Then
            chkIsActive.Checked = True
        End If
    End Sub

End Class
