Imports JaldeLix.GalveRio

''' <summary>
''' Lists the account's field devices (godevicelist) and edits one in frmEditDevice: description,
''' type, whether it is active, and the projects it is active in (its godevices rows).
''' </summary>
Public Class frmDevices

    ''' <summary>
    ''' Each item's Tag is the device; sub-items are description, type and "Yes"/"No" active.
    ''' </summary>
    Friend Sub FillDeviceList()
        ListView1.Items.Clear()
        Try
            Dim devices As List(Of GoDeviceEntity) = g_Blob.QueryGoDevices2(g_Blob.GoUser.WebID)
            If devices Is Nothing Then Exit Sub
            For Each device As GoDeviceEntity In devices
                Dim itm As ListViewItem = ListView1.Items.Add(device.DeviceID)
                itm.SubItems.Add(device.DeviceDesc)
                itm.SubItems.Add(device.DeviceType)
                itm.SubItems.Add(If(device.IsActive = 0, "No", "Yes"))
                itm.Tag = device
            Next
        Catch ex As Exception
            AddGsGOErr("frmDevices", "FillDeviceList", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selected device in frmEditDevice. Its projects are listed checked where the
    ''' device is active; on OK the device and its existing project rows are saved.
    ''' </summary>
    Private Sub EditDevice()
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim device As GoDeviceEntity = ListView1.SelectedItems(0).Tag
        Dim frm As frmEditDevice = Nothing
        Try
            frm = New frmEditDevice
            frm.txtName.Text = device.DeviceID
            frm.txtName.Enabled = False
            frm.txtPrompt.Text = device.DeviceDesc
            frm.cboType.Text = device.DeviceType

            Dim projects As List(Of GoProjectEntity) = g_Blob.QueryGoProjects(True)
            If Not projects Is Nothing Then
                For Each p As GoProjectEntity In projects
                    Dim itm As ListViewItem = frm.ListView2.Items.Add(p.Description & " (" & p.GoProjectID & ")")
                    Dim pd As GoPDeviceEntity = g_Blob.QueryGoDevice(device.DeviceID, p.GoProjectID)
                    itm.Tag = pd
                    If pd Is Nothing Then
                        ' Without a device row for this project there is nothing to switch.
                        itm.ForeColor = Color.Gray
                    ElseIf pd.IsActive <> 0 Then
                        itm.Checked = True
                    End If
                Next
            End If
            frm.chkIsActive.Checked = (device.IsActive <> 0)

            frm.ShowDialog()
            If frm.Cancel = False Then
                device.DeviceDesc = frm.txtPrompt.Text
                device.DeviceType = frm.cboType.Text
                device.IsActive = If(frm.chkIsActive.Checked, 1, 0)
                g_Blob.UpdateGoDevice2(device)
                For Each itm As ListViewItem In frm.ListView2.Items
                    Dim pd As GoPDeviceEntity = itm.Tag
                    If Not pd Is Nothing Then
                        pd.DeviceDesc = device.DeviceDesc
                        pd.DeviceType = device.DeviceType
                        pd.IsActive = If(itm.Checked, 1, 0)
                        g_Blob.UpdateGoDevice(pd)
                    End If
                Next
                FillDeviceList()
            End If
        Catch ex As Exception
            AddGsGOErr("frmDevices", "EditDevice", ex.Message)
        End Try
        If Not frm Is Nothing Then frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub butEdit_Click(sender As Object, e As EventArgs) Handles butEdit.Click
        EditDevice()
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        EditDevice()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
