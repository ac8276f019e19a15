' Toolbar, button and text-box handlers for the roads form. The Options drop-down shows its icon
' while any of its items is checked. The up/down buttons reorder rows in ListView2 and then call
' UpdateRangeStatus. Editing a range end recomputes a per-unit value from the road length. The
' flag helpers write flagselect values to the table named by m_Table through clsWorkFlows on
' connection g_CS: they clear every row first, then mark the rows checked in ListView1.
Imports System.Data.OleDb
Imports ZalraDor.clsCommon
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports System.Net.Mail
Imports Microsoft.SqlServer.Dac

Partial Public Class frmRoadsTool
    Inherits System.Windows.Forms.Form

    Friend Delegate Sub ProcessRunningEventHandler(ByVal argRunning As Boolean)

#Region "Declarations"

#End Region

#Region "Sub Routines"
    ''' <summary>
    ''' Shows the Options icon while at least one drop-down item is checked and shows text only when
    ''' none is. tlFlagReview below repeats the same test.
    ''' </summary>
    Private Sub tlAutoZoom_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tlAutoZoom.CheckedChanged
        Dim n As Integer = 0
        Dim nItem As ToolStripMenuItem
        For Each nItem In tlOptions.DropDownItems
            If nItem.Checked Then
                n = 1
            End If
        Next
        If n = 0 Then
            tlOptions.DisplayStyle = ToolStripItemDisplayStyle.Text
        Else
            tlOptions.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End If
    End Sub
    Private Sub tlFlagReview_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tlFlagReview.CheckedChanged
        Dim n As Integer = 0
        Dim nItem As ToolStripMenuItem
        For Each nItem In tlOptions.DropDownItems
            If nItem.Checked Then
                n = 1
            End If
        Next
        If n = 0 Then
            tlOptions.DisplayStyle = ToolStripItemDisplayStyle.Text
        Else
            tlOptions.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End If
    End Sub

    Private Sub butApplyLeft_Click(sender As System.Object, e As System.EventArgs) Handles butApplyLeft.Click
        txtLT.Text = txtCalcLT.Text
    End Sub

    Private Sub butApplyRight_Click(sender As System.Object, e As System.EventArgs) Handles butApplyRight.Click
        txtRT.Text = txtCalcRT.Text
    End Sub

    Private Sub tlDown_Click(sender As System.Object, e As System.EventArgs) Handles tlDown.Click
        If ListView2.SelectedItems.Count > 0 Then
            Dim lst As ListViewItem = ListView2.SelectedItems.Item(0)
            ' The index is saved before Remove because a removed item no longer reports its old
            ' position.
            Dim idx As Integer = lst.Index
            ' The last row cannot move further down, so nothing changes for it.
            If lst.Index < ListView2.Items.Count - 1 Then
                ListView2.Items.Remove(lst)
                ListView2.Items.Insert(idx + 1, lst)
                UpdateRangeStatus()
            End If
        End If
    End Sub

    Private Sub tlUp_Click(sender As System.Object, e As System.EventArgs) Handles tlUp.Click
        If ListView2.SelectedItems.Count > 0 Then
            Dim lst As ListViewItem = ListView2.SelectedItems.Item(0)
            Dim idx As Integer = 0
            idx = lst.Index
            ' The first row cannot move up.
            If lst.Index > 0 Then
                ListView2.Items.Remove(lst)
                ListView2.Items.Insert(idx - 1, lst)
                UpdateRangeStatus()
            End If
        End If
    End Sub

    Private Sub txtLT_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtLT.TextChanged
        Dim tLeft As Integer
        ' The field is cleared first, so it stays blank unless both the span and the length are
        ' positive.
        txtLUnit.Text = ""
        ' Val reads the leading number and gives 0 for non-numeric text. For example, from 100 to
        ' 150 with a length of 25 gives 25 / 50, shown as 0.50.
        tLeft = CInt(Val(txtLT.Text) - Val(txtLF.Text))
        If tLeft > 0 Then
            Dim tLength As Double = Val(TxtLength.Text)
            If tLength > 0 Then
                txtLUnit.Text = Format(tLength / tLeft, "0.00")
            End If
        End If
    End Sub

    Private Sub txtRT_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtRT.TextChanged
        Dim tRght As Integer
        txtRUnit.Text = ""
        ' Uses the same calculation as the left side, applied to the right-hand range fields.
        tRght = CInt(Val(txtRT.Text) - Val(txtRF.Text))
        If tRght > 0 Then
            Dim tLength As Double = Val(TxtLength.Text)
            If tLength > 0 Then
                txtRUnit.Text = Format(tLength / tRght, "0.00")
            End If
        End If
    End Sub

    Private Sub tlStripUpdate_Click(sender As System.Object, e As System.EventArgs) Handles tlStripUpdate.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                ' The selected row's Tag holds the integer id passed to UpdateAttributes. Any
                ' exception ends the click without a message.
                UpdateAttributes(CInt(ListView1.SelectedItems(0).Tag))
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    Private Sub butUpdateName_LostFocus(sender As System.Object, e As System.EventArgs) Handles butUpdateName.LostFocus
        ' When the update button loses focus, focus moves on to the direction field.
        txtSTRDIR.Focus()
    End Sub

    Private Sub butUpdateRange_LostFocus(sender As System.Object, e As System.EventArgs) Handles butUpdateRange.LostFocus
        txtLF.Focus()
    End Sub

    Private Sub ClearFlagSelected()
        Dim tWorkflows As New clsWorkFlows
        ' Resets flagselect to 0 on every row of the table.
        tWorkflows.UpdateODBCTable(g_CS, m_Table, "update " & m_Table & " set flagselect = 0")
        tWorkflows = Nothing
    End Sub

    Private Sub SetFlagSelected(ByVal argMUID_G As String, ByVal flagValue As Integer)
        Dim tWorkflows As New clsWorkFlows
        ' With value 2, every row currently at 1 or above is first set to 1, so only the row
        ' matched below holds 2.
        If flagValue = 2 Then
            tWorkflows.UpdateODBCTable(g_CS, m_Table, "update " & m_Table & " set flagselect = 1 where flagselect >= 1")
        End If
        ' Single quotes in the id are doubled so it can sit inside the SQL string literal.
        tWorkflows.UpdateODBCTable(g_CS, m_Table, "update " & m_Table & " set flagselect = " & flagValue.ToString & " where muid_g = '" & Replace(argMUID_G, "'", "''") & "'")
        tWorkflows = Nothing
    End Sub


    Private Sub toolFlagSelectChecked_Click(sender As System.Object, e As System.EventArgs) Handles toolFlagSelectChecked.Click
        Try

            ' All flags are cleared before each checked row, keyed by its Name, is set to 1.
            ' Exceptions are swallowed.
            Call ClearFlagSelected()
            For Each tItm As ListViewItem In ListView1.Items
                If tItm.Checked = True Then
                    Call SetFlagSelected(tItm.Name.ToString, 1)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
