' Deletes published tile folders and keeps the form's space and storage figures in step with the
' deletion. The delete button turns the checked entries into a list of level strings, stores the
' current free space in txtSpaceAvailable2.Tag, disables itself and starts m_DeleteTiles. Progress
' events pass the deleter's current file and size to DeleteTileStatus. The completion event
' re-enables the button, adds the freed size to that stored figure, charges it back to the user's
' space, checks the storage ratio and reloads the folder list for the selected map.
Partial Class frmAutoPublish
    Inherits System.Windows.Forms.Form

    Public Delegate Sub PublishStatusEventHandler(ByVal argRunning As Boolean)

    Private Sub m_DeleteTiles_PubDeleteProcessComplete(ByVal argCancelled As Boolean) Handles m_DeleteTiles.PubDeleteProcessComplete

        Me.butDeleteTiles.Enabled = True

        Dim dPct As Double
        Dim iPct As Integer
        Dim sPath As String
        Dim lstFolders As List(Of String)
        Dim sFolder As String

        If Not argCancelled Then
            Me.txtDeleteStatus.Text = "Process Complete"
        Else
            Me.txtDeleteStatus.Text = "Process Cancelled"
        End If

        ' Adds the freed size to the free space stored in Tag by the click handler, e.g. 500 + 120
        ' shows 620, so the click must run first.
        Me.txtSpaceAvailable2.Text = (Val(Me.txtSpaceAvailable2.Tag) + m_DeleteTiles.CurSize).ToString
        ' The negative sign makes this call reduce used space by the deleted size.
        g_Blob.UpdateUserSpace(-1 * m_DeleteTiles.CurSize)

        Try
            ' A ratio above 1 is capped at 100 and marks the user out of space, e.g. 1050 / 1000
            ' gives 105. A zero Storage gives an infinite or undefined ratio that CInt rejects,
            ' and the Catch logs it.
            dPct = g_Blob.GoUser.UsedStorage / g_Blob.GoUser.Storage
            iPct = CInt(dPct * 100)

            If iPct >= 0 Then
                If iPct > 100 Then
                    iPct = 100
                    g_Blob.GoUser.IsOutofSpace = True
                End If
            End If

        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "m_DeleteTiles_PubDeleteProcessComplete_1", ex.Message)
        End Try

        Try
            ' The list is cleared and queried again so that deleted folders drop out of it.
            Me.CheckedListBox2.Items.Clear()

            sPath = "tile/" & Me.cboCloudMaps.SelectedItem
            lstFolders = g_Blob.QueryBlobsFoldersPub(sPath)

            For Each sFolder In lstFolders
                ' Levels are shown padded to two digits, e.g. "7" becomes "07". The click handler
                ' strips the leading zeros again, so "00" is sent as "0".
                sFolder = sFolder.PadLeft(2, "0"c)
                Me.CheckedListBox2.Items.Add(sFolder)
            Next

        Catch ex As Exception
            AddGsGOErr("frmAutoPublish", "m_DeleteTiles_PubDeleteProcessComplete_2", ex.Message)
        End Try

    End Sub

    Private Sub butDeleteTiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteTiles.Click

        If g_Blob.CreatePubContainer() Then

            ' The free-space figure is kept in Tag as the baseline that the completion handler
            ' adds freed bytes to.
            Me.txtSpaceAvailable2.Text = (g_Blob.GoUser.Storage - g_Blob.GoUser.UsedStorage).ToString
            Me.txtSpaceAvailable2.Tag = Me.txtSpaceAvailable2.Text

            Dim lstProgs As New List(Of String)

            For Each oItem As Object In Me.CheckedListBox2.CheckedItems
                lstProgs.Add(If(oItem.ToString.TrimStart("0"c) = "", "0", oItem.ToString.TrimStart("0"c)))
            Next

            ' The button stays disabled until PubDeleteProcessComplete turns it back on.
            Me.butDeleteTiles.Enabled = False
            Me.txtDeleteStatus.Text = "Started..."
            m_DeleteTiles.DeleteTiles(Me.cboCloudMaps.Text, lstProgs)

        Else
            Me.txtDeleteStatus.Text = "Failed to start..."
        End If

    End Sub

    Private Sub m_DeleteTiles_PubDeleteProgressPCT(ByVal argPCT As Integer) Handles m_DeleteTiles.PubDeleteProgressPCT
        ' The status text comes from the deleter's CurFile and CurSize properties.
        DeleteTileStatus(m_DeleteTiles.CurFile, m_DeleteTiles.CurSize)
    End Sub

    Private Sub chkSyncMedia_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSyncMedia.CheckedChanged
        SyncLocalFolders = Me.chkSyncMedia.Checked
    End Sub

End Class
