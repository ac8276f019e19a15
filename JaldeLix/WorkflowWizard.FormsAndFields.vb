' Edits a user's workflow: it lists the forms bound to one workflow table, assigns them to
' projects, and builds the list of user-defined fields. The constructor loads the projects and the
' GsWorkflows table, and it turns on controls according to the current project and plan. Callers
' then call SetODBC and GetForms, in that order. GetForms fills lsvForms with the forms whose
' WorkflowID is "WebID.table". The selected item is kept in the shared m_ActiveItem, and its Tag
' holds the GoFormEntity that the delete, copy and assignment routines act on. The field-grid
' handlers lock the form list and its buttons and enable Cancel, so one edit must finish before
' another form is picked.
Imports JaldeLix.modJaldeLix
Imports JaldeLix.modGsGOShapes
Imports JaldeLix.modODBC

Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form

    'Calls to this form should -  SetODBC - GetForms

    Private WithEvents UserDef As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' UserDef and FixedDef stay Nothing until GetForms binds them to DataGridView1 and
    ''' DataGridView2.
    ''' </summary>
    Private WithEvents FixedDef As System.Windows.Forms.DataGridView

    Private m_UpdateFlg As Boolean = False

    ''' <summary>
    ''' Split by commas to fill the name drop-down in butAddField_Click; an empty value gives one
    ''' blank entry.
    ''' </summary>
    Private m_FieldList As String = ""

    Private flgNoSave As Boolean = False
    Private flgLoading As Boolean = False
    Private m_CheckCount As Integer = 0

    ''' <summary>
    ''' Set by TestUserRights and read by SetODBC to enable the add and delete buttons for workflows
    ''' and columns.
    ''' </summary>
    Private m_IsOwner As Boolean = False

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The higher index is removed first so index 1 still names the same page; in the other
        ' order the pages shift and a different page is removed.
        TabControl1.TabPages.RemoveAt(5)
        TabControl1.TabPages.RemoveAt(1)

        ListView1.View = View.List

        m_Projects = g_Blob.QueryGoProjects(True)

        llExportTemplate.Visible = True
        ' Saving forms needs a current project that has an ID; otherwise the save drop-down stays
        ' off.
        If g_GoProject Is Nothing Then
            dropSaveForms.Enabled = False
        Else
            If g_GoProject.GoProjectID Is Nothing Then dropSaveForms.Enabled = False
            ' This test is case-sensitive, so only exactly "em" shows the three radio buttons.
            If g_GoProject.MapSyncType = "em" Then
                RadioButton1.Visible = True
                RadioButton2.Visible = True
                RadioButton3.Visible = True

            End If

        End If
        ' The reminder buttons start disabled and are enabled only when the plan string contains
        ' "-n" in any case.
        butAddReminder.Enabled = False
        butNSave.Enabled = False
        butDeleteReminder.Enabled = False
        butSaveReminder.Enabled = False
        If g_GoPlan.ToLower.Contains("-n") Then
            butAddReminder.Enabled = True
            butNSave.Enabled = True
            butDeleteReminder.Enabled = True
            butSaveReminder.Enabled = True
        End If

        ' If the query returns nothing or throws, both DSN and CS are blanked, so later code sees
        ' no connection, and m_WFDs is left unchanged.
        Try
            m_ODBC.DSN = ""
            m_ODBC.CS = GsGO_CS(False, "60")

            Dim ds As DataSet = GetODBCDataSet(m_ODBC.CS, "Select * from GsWorkflows", "WF")
            If ds Is Nothing Then
                m_ODBC.DSN = ""
                m_ODBC.CS = ""
            Else
                m_WFDs = ds

                If g_GoProject IsNot Nothing AndAlso g_GoProject.MapSyncType.ToLower = "em" Then
                End If

            End If
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "New", ex.Message)
            m_ODBC.DSN = ""
            m_ODBC.CS = ""
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the connection built by the constructor. TestUserRights must run before the four
    ''' buttons read m_IsOwner.
    ''' </summary>
    Friend Sub SetODBC(ByVal argODBC As ODBCConnectionInfo)
        m_ODBC = argODBC

        FillWorkflows()

        TestUserRights()
        butAddWF.Enabled = m_IsOwner
        butDeleteWF.Enabled = m_IsOwner
        butAddColumn.Enabled = m_IsOwner
        butDeleteColumn.Enabled = m_IsOwner
    End Sub

    Private Sub AddtoPurgeList(ByVal argNode As Windows.Forms.TreeNode)
        Return

    End Sub

    ''' <summary>
    ''' Detaches the active form from the workflow rather than deleting it. Its project assignments
    ''' are removed, WorkflowID and OfficeProcess are blanked and saved, and the item leaves the
    ''' list even if the save fails, since that error is only logged.
    ''' </summary>
    Private Sub butDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butDelete.Click
        Dim LForm As JaldeLix.GalveRio.GoFormEntity
        Try
            If Not m_ActiveItem Is Nothing Then
                LForm = m_ActiveItem.Tag
                ' Must run while m_ActiveItem is still set, because ClearActivePForm reads its
                ' Tag.
                ClearActivePForm()
                Try
                    LForm.WorkflowID = ""
                    LForm.OfficeProcess = ""
                    g_Blob.UpdateGoForm(LForm)
                Catch ex As Exception
                    modJaldeLix.AddGsGOErr("WorkflowWizard", "butDelete_Click_1", ex.Message)
                End Try

                Me.lsvForms.Items.Remove(m_ActiveItem)
                Me.lsvForms.Tag = Nothing
                m_ActiveItem = Nothing
                ' When the last form is gone, the whole display is reset.
                If Me.lsvForms.Items.Count = 0 Then ClearDisplay()
            End If
        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "butDelete_Click_2", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' For each project row, deletes the first project-form entry whose FormID matches the active
    ''' form in any case and whose WorkflowID equals cboWFID.Text exactly, then unchecks the row.
    ''' For example, an entry with workflow "u1.Orders" is removed only while cboWFID shows
    ''' "u1.Orders".
    ''' </summary>
    Private Sub ClearActivePForm()

        Try
            Dim LForm As JaldeLix.GalveRio.GoFormEntity = Nothing
            LForm = m_ActiveItem.Tag
            Dim hit As Boolean = False
            For Each item As ListViewItem In Me.ListView2.Items
                Dim p As JaldeLix.GalveRio.GoProjectEntity = item.Tag
                Dim FormList As System.Collections.Generic.List(Of JaldeLix.GalveRio.GoPFormEntity) = g_Blob.QueryGoPForms(p.GoProjectID)
                For Each OG As JaldeLix.GalveRio.GoPFormEntity In FormList
                    If OG.FormID.ToLower = LForm.FormID.ToLower Then
                        If OG.WorkflowID = cboWFID.Text Then
                            g_Blob.DeleteGoPForm(OG)
                            Exit For
                        End If
                    End If
                Next
                item.Checked = False
            Next

        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "ClearActivePForm", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the active form's project assignments. In every project the first entry with the
    ''' same FormID is deleted, whatever its workflow, and a fresh copy of the form is added only to
    ''' checked projects. An active item is needed to supply the form.
    ''' </summary>
    Private Sub SaveFormAssignments()
        Try
            Dim LForm As JaldeLix.GalveRio.GoFormEntity = Nothing
            If Not m_ActiveItem Is Nothing Then LForm = m_ActiveItem.Tag
            Dim hit As Boolean = False
            For Each item As ListViewItem In Me.ListView2.Items
                Dim p As JaldeLix.GalveRio.GoProjectEntity = item.Tag
                Dim FormList As System.Collections.Generic.List(Of JaldeLix.GalveRio.GoPFormEntity) = g_Blob.QueryGoPForms(p.GoProjectID)
                For Each OG As JaldeLix.GalveRio.GoPFormEntity In FormList
                    If OG.FormID.ToLower = LForm.FormID.ToLower Then
                        g_Blob.DeleteGoPForm(OG)
                        Exit For
                    End If
                Next
                If item.Checked Then
                    Dim GPF As New JaldeLix.GalveRio.GoPFormEntity(p.GoProjectID, LForm.FormID)
                    With GPF
                        .FormDefinition = LForm.FormDefinition
                        .FormDescription = LForm.FormDescription
                        .FormName = LForm.FormName
                        .WorkflowID = LForm.WorkflowID
                        .OfficeProcess = LForm.OfficeProcess
                    End With

                    ' The fields are written and the project's blob flag is raised only when
                    ' AddGoPForm reports that the entry was created.
                    If g_Blob.AddGoPForm(p.GoProjectID, GPF.FormID) Then
                        g_Blob.UpdateGoPForm(GPF)
                        g_Blob.UpdateProjectBlobFlag(p.GoProjectID)
                    End If
                End If
            Next

        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "SaveFormAssignments", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates an empty form under a new GUID, copies the active form's data into it and re-binds
    ''' it to the current table. With WebID "u1" and table "Orders", the copy gets WorkflowID
    ''' "u1.Orders" and OfficeProcess "Simple WF:vwOrders|False|False".
    ''' </summary>
    Private Sub butCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butCopy.Click

        Try
            Dim newGuid = System.Guid.NewGuid.ToString()
            If g_Blob.AddGoForm(g_Blob.GoUser.WebID, newGuid) Then
                Dim LGForm = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, m_ActiveItem.Name)
                If Not LGForm Is Nothing Then
                    ' The name prefix begins with a space.
                    LGForm.FormName = " Copy of -" + LGForm.FormName
                    LGForm.RowKey = newGuid
                    LGForm.WorkflowID = g_Blob.GoUser.WebID + "." + txtWFTable.Text
                    LGForm.OfficeProcess = "Simple WF:vw" + txtWFTable.Text + "|False|False"
                    LGForm.InUse = 0

                    If g_Blob.UpdateGoForm(LGForm) Then

                        ' The copy is read back under the new key so the list item holds the
                        ' stored entity.
                        LGForm = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, newGuid)
                        Dim lstItem = lsvForms.Items.Add(LGForm.FormName)
                        lstItem.ImageKey = "bluearrow"
                        lstItem.Tag = LGForm
                        lstItem.Name = LGForm.FormID
                        lstItem.Selected = True
                    Else
                        MsgBox("Unable to complete process ")
                    End If
                End If

            End If
        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "butCopy_Click_1", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' m_IsOwner is always True after this call.
    ''' </summary>
    Private Sub TestUserRights()
        m_IsOwner = True

        Return

    End Sub

    ''' <summary>
    ''' Binds the grids, clears the display and lists the matching forms. InUse 0 shows "No" and any
    ''' other value shows "Yes". The first item is then selected.
    ''' </summary>
    Friend Sub GetForms()
        Try
            Me.UserDef = DataGridView1
            Me.FixedDef = DataGridView2
            ClearDisplay()
            lsvForms.Items.Clear()
            lsvForms.Tag = Nothing
            lsvForms.FullRowSelect = True
            ' ClearDisplay disables ToolStrip1, so it is re-enabled here after the clear.
            ToolStrip1.Enabled = True

            Dim GForms As System.Collections.Generic.List(Of JaldeLix.GalveRio.GoFormEntity) = g_Blob.QueryGoForms(g_Blob.GoUser.WebID)
            For Each p As JaldeLix.GalveRio.GoFormEntity In GForms
                If p.WorkflowID Is Nothing Then Continue For
                ' The match ignores case, so WebID "U1" with table "orders" matches a WorkflowID
                ' of "u1.Orders". Forms with no WorkflowID were skipped on the line above.
                If p.WorkflowID.ToLower = (g_Blob.GoUser.WebID + "." + txtWFTable.Text).ToLower Then
                    Dim lstItem = lsvForms.Items.Add(p.FormName)
                    lstItem.ImageKey = "bluearrow"
                    lstItem.Tag = p
                    lstItem.Name = p.FormID
                    If p.InUse = 0 Then lstItem.SubItems.Add("No") Else lstItem.SubItems.Add("Yes")
                End If
            Next
            If lsvForms.Items.Count > 0 Then lsvForms.Items(0).Selected = True
        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "GetForms", ex.Message)
        End Try
    End Sub

    Private Sub ClearDisplay()
        Try

            ToolStrip1.Enabled = False
            ToolStrip4.Enabled = False

            Me.ListView2.Items.Clear()
            txtDesc.Text = ""
            txtName.Text = ""
            cboWFID.Items.Clear()
            cboTable.Items.Clear()
            cboWFID.Text = ""
            cboTable.Text = ""
            lsvForms.Items.Clear()
            lsvForms.Tag = Nothing
            Try
                m_ActiveItem = Nothing
            Catch ex As Exception

            End Try
            ' The grids can still be unbound when this runs, so errors here are ignored.
            Try
                UserDef.Rows.Clear()
                FixedDef.Rows.Clear()
            Catch ex As Exception

            End Try

        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "ClearDisplay", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Each new row holds four cells: name, prompt, type and list values. Once a field is added,
    ''' the form list and its buttons are locked and only Cancel stays enabled.
    ''' </summary>
    Private Sub butAddField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAddField.Click
        Try
            Dim nForm As New frmEditField
            nForm.cboType.Text = "Text"
            nForm.ODBC = m_ODBC

            For Each s As String In m_FieldList.Split(",")
                nForm.txtName.Items.Add(s)
            Next
            nForm.ShowDialog()
            If nForm.Cancel = False Then
                butAdd.Enabled = False
                butDelete.Enabled = False
                butCopy.Enabled = False
                lsvForms.Enabled = False
                butCancel.Enabled = True
                Dim row As DataGridViewRow = UserDef.Rows(UserDef.Rows.Add())
                row.Cells(0).Style.BackColor = Color.White
                row.Cells(1).Style.BackColor = Color.White
                row.Cells(2).Style.BackColor = Color.White
                row.Cells(3).Style.BackColor = Color.White
                row.Cells(0).Value = nForm.txtName.Text
                row.Cells(1).Value = nForm.txtPrompt.Text
                row.Cells(2).Value = nForm.cboType.Text
                row.Cells(3).Value = ""

                ' Non-empty list items are joined with commas. For example, "A", "" and "B" become
                ' "A,B," and then "A,B" after the trim.
                If nForm.cboType.Text.ToLower = "list" Then
                    Dim vals As String = ""
                    For Each val As String In nForm.ListBox1.Items
                        If Not val = "" Then vals += val + ","
                    Next
                    vals = vals.TrimEnd(",")
                    row.Cells(3).Value = vals
                End If
                ' Group rows are shaded light green; the move routine keeps this shading.
                If nForm.cboType.Text.ToLower = "group" Then
                    row.Cells(0).Style.BackColor = Color.LightGreen
                    row.Cells(1).Style.BackColor = Color.LightGreen
                    row.Cells(2).Style.BackColor = Color.LightGreen
                    row.Cells(3).Style.BackColor = Color.LightGreen
                End If
            End If
            ' The dialog is disposed whether or not it was cancelled.
            nForm.Dispose()
            nForm = Nothing
        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "butAddField_Click_1", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rows at index 0 and 1 never move, so nothing can be moved above row 1. A blank row is
    ''' inserted above the selected one, the values are copied into it and the original is removed.
    ''' </summary>
    Private Sub butMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butMoveUp.Click
        Try
            If UserDef.SelectedRows.Count > 0 Then

                Dim row As DataGridViewRow = UserDef.SelectedRows(0)
                Dim rindex As Integer = row.Index

                If rindex <= 1 Then Exit Sub

                UserDef.Rows.Insert(rindex - 1, 1)

                Dim zrow As DataGridViewRow = row
                For i As Integer = 0 To row.Cells.Count - 1
                    UserDef.Rows(rindex - 1).Cells(i).Value = row.Cells(i).Value
                Next

                UserDef.Rows(rindex - 1).Cells(0).Style.BackColor = Color.White
                UserDef.Rows(rindex - 1).Cells(1).Style.BackColor = Color.White
                UserDef.Rows(rindex - 1).Cells(2).Style.BackColor = Color.White
                UserDef.Rows(rindex - 1).Cells(3).Style.BackColor = Color.White

                If zrow.Cells(2).Value.ToString.ToLower = "group" Then
                    UserDef.Rows(rindex - 1).Cells(0).Style.BackColor = Color.LightGreen
                    UserDef.Rows(rindex - 1).Cells(1).Style.BackColor = Color.LightGreen
                    UserDef.Rows(rindex - 1).Cells(2).Style.BackColor = Color.LightGreen
                    UserDef.Rows(rindex - 1).Cells(3).Style.BackColor = Color.LightGreen
                End If

                zrow = Nothing
                ' The insert pushed the original down one place. For example, when row 3 is moved,
                ' the copy lands at 2 and the original, now at 4, is removed.
                UserDef.Rows.RemoveAt(rindex + 1)

                UserDef.Rows(rindex - 1).Selected = True
                UserDef.CurrentCell = UserDef.Rows(rindex - 1).Cells(0)
            End If
            ' These controls are locked even when no row was selected.
            butAdd.Enabled = False
            butDelete.Enabled = False
            butCopy.Enabled = False
            lsvForms.Enabled = False
            butCancel.Enabled = True
        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "butMoveUp_Click_1", ex.Message)
        End Try
    End Sub

End Class
