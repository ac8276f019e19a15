' Handles the notification and reminder part of the workflow wizard form: saving a workflow's
' notification settings, loading, adding, saving and deleting reminder rows in gsnotifications,
' and emptying a workflow's data tables. Each button handler creates a short-lived clsWorkFlows
' and passes it the ODBC connection string from m_ODBC.CS along with control values. It then
' reloads the matching list through FillWorkflows or FillRemindersList. The reminder list view's
' Tag holds shared state: the item currently marked with the check icon, so the next selection can
' restore that item's icon. The nested Project class keeps an ID, a description and a list of form
' entities.
Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Groups an ID, a description and a list of GalveRio.GoPFormEntity objects; GetList returns
    ''' the live list, so a caller that changes it changes the Project's contents.
    ''' </summary>
    Private Class Project
        Private m_Id As String = ""
        Private m_Desc As String = ""
        Private m_List As New List(Of GalveRio.GoPFormEntity)

        Friend Property ID() As String
            Get
                Return m_Id
            End Get
            Set(ByVal Value As String)
                m_Id = Value
            End Set
        End Property

        Friend Property Desc() As String
            Get
                Return m_Desc
            End Get
            Set(ByVal Value As String)
                m_Desc = Value
            End Set
        End Property

        Friend Sub AddtoList(ByVal argForm As GalveRio.GoPFormEntity)
            m_List.Add(argForm)
        End Sub
        Friend Sub RemovefromList(ByVal argform As GalveRio.GoPFormEntity)
            ' Removes only the first entry whose FormID matches without regard to case. Exit For
            ' must follow the Remove, because stepping the For Each again over the changed list
            ' makes its enumerator throw. Nothing happens when no entry matches.
            For Each aform As GalveRio.Gopformentity In Me.m_List
                If aform.FormID.ToLower = argform.FormID.ToLower Then
                    m_List.Remove(aform)
                    Exit For
                End If
            Next
        End Sub
        Friend Function GetList() As List(Of GalveRio.GoPFormEntity)
            Return m_List
        End Function
    End Class


    Private Sub butNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNSave.Click
        ' Does nothing unless a workflow is selected in ListView1.
        If ListView1.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim aflow As New clsWorkFlows
        Dim anotify As Integer = 0
        Dim aDays As String

        ' The day mask is forced to exactly seven characters: short input is padded with zeros and
        ' long input is cut, so "101" becomes "1010000" and "111111111" becomes "1111111".
        aDays = txtNDays.Text
        aDays += "0000000"
        aDays = Mid(aDays, 1, 7)

        If Me.chkNotifications.Checked = True Then
            anotify = 1
            Dim ds As DataSet
            ' Looks for a trigger named after the workflow plus "_insert", doubling single quotes
            ' so a name like O'Neil stays a valid literal. The trigger is added when that lookup
            ' finds no rows, and also when the lookup returns Nothing.
            ds = GetODBCDataSet(Me.m_ODBC.CS, "select * from sys.triggers where name = '" & Replace(Me.txtWFName.Text, "'", "''") & "_insert'", "t")
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count = 0 Then
                    aflow.AddTrigger(Me.m_ODBC.CS, Me.txtWFName.Text, Me.txtWFName.Text, "", Me.txtNField1.Text, Me.txtNField2.Text, Me.txtNMap.Text, Me.txtNGroup.Text, UpDown1.Value, UpDown2.Value, aDays)
                End If
            Else
                aflow.AddTrigger(Me.m_ODBC.CS, Me.txtWFName.Text, Me.txtWFName.Text, "", Me.txtNField1.Text, Me.txtNField2.Text, Me.txtNMap.Text, Me.txtNGroup.Text, UpDown1.Value, UpDown2.Value, aDays)
            End If
        Else
            ' With notifications off, the trigger is dropped instead and the flag passed below
            ' stays 0.
            aflow.DropNTrigger(Me.m_ODBC.CS, Me.txtWFName.Text)
        End If

        ' The notification settings are stored in both branches, so the saved flag and field
        ' values follow the checkbox either way.
        aflow.UpdateWFNotifications(Me.m_ODBC.CS, Me.txtWFName.Text, anotify, Me.txtNField1.Text, Me.txtNField2.Text, Me.txtNMap.Text, Me.txtNGroup.Text, UpDown1.Value, UpDown2.Value, aDays)
        Me.FillWorkflows()
        aflow = Nothing
    End Sub

    Private Sub Label18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label18.Click

    End Sub

    Private Sub butAddReminder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddReminder.Click
        Dim aflow As New clsWorkFlows
        ' Creates a default reminder for the workflow table. It passes -1 in the id position,
        ' where saving passes the selected item's Name, plus daily recurrence and state 2, the
        ' value saving writes for an unchecked reminder. The rest are today's date as seed, hours
        ' 8 and 15, the subject "Reminder New" and all seven days set.
        aflow.UpdateReminders(Me.m_ODBC.CS, -1, Me.txtWFTable.Text, Me.txtWFTable.Text, "", "Recur:Daily", 2, DateTime.Now.ToShortDateString, 8, 15, "Reminder New", "", "", "1111111")
        aflow = Nothing
        Me.FillRemindersList()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRMap.TextChanged

    End Sub

    Private Sub Label31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label31.Click

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label30.Click

    End Sub

    Private Sub lsvReminders_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvReminders.SelectedIndexChanged
        Try
            Dim aitem As ListViewItem
            ' Keeps one item marked with the "check" icon and fills the reminder editor from that
            ' item's gsnotifications row.
            If Me.lsvReminders.SelectedItems.Count > 0 Then

                ' Restores the previously marked item: a Tag of 2 gets image 11, and any other Tag
                ' gets image 12.
                If Me.lsvReminders.Tag IsNot Nothing Then
                    aitem = Me.lsvReminders.Tag
                    If aitem.Tag = 2 Then
                        aitem.ImageIndex = 11
                    Else
                        aitem.ImageIndex = 12
                    End If
                    Me.lsvReminders.Tag = Nothing
                End If

                aitem = Me.lsvReminders.SelectedItems(0)
                aitem.ImageKey = "check"
                Me.lsvReminders.Tag = aitem

                Dim ds As DataSet
                ' The item's Name is used as the row's gsid; only the first returned row is read,
                ' and an empty result leaves the editor unchanged.
                ds = GetODBCDataSet(Me.m_ODBC.CS, "Select * from gsnotifications where gsid = " & aitem.Name, "reminder")
                If Not ds Is Nothing Then
                    If ds.Tables(0).Rows.Count <> 0 Then
                        Dim dr As DataRow = ds.Tables(0).Rows(0)
                        Me.cboGroup.Text = dr.Item("notifygroup")
                        Me.cboReminderTable.Text = dr.Item("sourcetable")
                        Me.cboRecurrence.Text = dr.Item("notifyaction")
                        Me.txtReminderWhere.Text = dr.Item("sourcewhere")
                        Me.txtReminder.Text = dr.Item("subjecttext")
                        Me.txtRMap.Text = dr.Item("mapname")
                        Me.dtSeedDate.Value = dr.Item("datesent")
                        Me.UpDownRHour1.Value = dr.Item("recurtime1")
                        Me.UpDownRHour2.Value = dr.Item("recurtime2")
                        ' An actioncomplete of 0 shows as on; butSaveReminder_Click writes the
                        ' same mapping back, 0 for checked and 2 for unchecked.
                        If dr.Item("actioncomplete") = 0 Then
                            Me.chkReminderOn.Checked = True
                        Else
                            Me.chkReminderOn.Checked = False
                        End If
                        Me.txtNDays2.Text = Mid(dr.Item("filterdays"), 1, 7)
                    End If
                End If
            End If
        Catch ex As Exception
            ' A failure such as a null column or a value outside an up-down's range is only
            ' logged, and the fields filled before it keep their new values.
            AddGsGOErr("WorkflowWizard", "lsvReminders_SelectedindexChanged", ex.Message)
        End Try
    End Sub

    Private Sub butSaveReminder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveReminder.Click
        If Me.lsvReminders.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim aitem As ListViewItem = Me.lsvReminders.SelectedItems(0)
        Dim aflow As New clsWorkFlows
        Dim anotify As Integer

        If Me.chkReminderOn.Checked = True Then
            anotify = 0
        Else
            anotify = 2

        End If
        Dim aDays As String

        ' Same seven-character day mask as the notification save.
        aDays = txtNDays2.Text
        aDays += "0000000"
        aDays = Mid(aDays, 1, 7)
        aflow.UpdateReminders(Me.m_ODBC.CS, aitem.Name, Me.txtWFTable.Text, Me.cboReminderTable.Text, Me.txtReminderWhere.Text, Me.cboRecurrence.Text, anotify, Me.dtSeedDate.Value.ToString, UpDownRHour1.Value, UpDownRHour2.Value, Me.txtReminder.Text, Me.txtRMap.Text, cboGroup.Text, aDays)
        aflow = Nothing
        Me.FillRemindersList()
    End Sub

    Private Sub butDeleteReminder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteReminder.Click
        If Me.lsvReminders.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Dim aitem As ListViewItem = Me.lsvReminders.SelectedItems(0)
        Dim aflow As New clsWorkFlows

        ' Deletes the row keyed by the selected item's Name; reloading the list then removes the
        ' item from view.
        aflow.RunDeleteQuery2(Me.m_ODBC.CS, "delete from gsnotifications where gsid = " & aitem.Name)
        aflow = Nothing
        Me.FillRemindersList()


    End Sub

    Private Sub butClearData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClearData.Click
        Try
            ' Nothing is cleared unless the user confirms. Both the workflow table and its
            ' companion table with the "Inspection" suffix are emptied, and any exception is
            ' discarded.
            If ShowMessageGo(True, "Are you sure you want to clear all data from this workflow?  " & vbCrLf & "All data will be lost.") = False Then Exit Sub
            ClearODBCTable2(Me.m_ODBC.CS, Me.txtWFTable.Text)
            ClearODBCTable2(Me.m_ODBC.CS, Me.txtWFTable.Text & "Inspection")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Deletes every row of argTable and returns True, or writes the error to ListBox1 and returns
    ''' False. The adapter only serves to hold the delete command.
    ''' </summary>
    Private Function ClearODBCTable2(ByVal argConnString As String, ByVal argTable As String) As Boolean

        Dim aDataAdapter As New Odbc.OdbcDataAdapter
        Dim aConn As New Odbc.OdbcConnection(argConnString)
        Try
            aConn.Open()
            aDataAdapter.DeleteCommand = aConn.CreateCommand
            Dim aBuilder As New Odbc.OdbcCommandBuilder
            ' QuoteIdentifier asks the open connection for the driver's quote characters, so table
            ' names with spaces or reserved words still work.
            aDataAdapter.DeleteCommand.CommandText = "delete from " & aBuilder.QuoteIdentifier(argTable, aConn)
            aDataAdapter.DeleteCommand.ExecuteNonQuery()
            aConn.Close()
            aConn.Dispose()
        Catch ex As Exception
            Me.ListBox1.Items.Add("Clear Error: " & ex.Message)
            aConn.Close()
            aConn.Dispose()
            Return False
        End Try
        Return True
    End Function


End Class
