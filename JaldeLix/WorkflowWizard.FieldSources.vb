' Column definitions and workflows are pulled into the wizard from outside sources. The source
' handlers walk the user through picking a file or ODBC source, then a table, then columns. Each
' picked column that CheckUserFieldExists does not already report becomes a new UserDef grid row,
' with its name, label, type and options. Two more handlers send the grid's List options to an
' ODBC source with UpdateODBCFieldOption, or read them back with GetODBCFieldOption. The workflow
' buttons add or delete workflows through clsWorkFlows and then call FillWorkflows to refresh the
' list; the add path also rebuilds the shared m_ODBC connection and m_WFDs.
Imports System.Xml
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds grid rows from an Access file in three steps. A file dialog picks the file,
    ''' frmPickTable picks one table, and a second multi-select frmPickTable picks its columns. Each
    ''' new column is added with type "text" and empty options. Any exception is logged through
    ''' AddGsGOErr and not raised again.
    ''' </summary>
    Private Sub MDBSourceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDBSourceToolStripMenuItem.Click
        Try

            Dim ofile As New OpenFileDialog

            With ofile
                .Filter = "MDB files (*.mdb)|*.mdb"
                .FilterIndex = 1
                .Title = "Pick Source File"
                .Multiselect = False
            End With
            Dim TName As String = ""
            Dim msAccessDbName As String = ""
            ' Every later step runs only when the file dialog was not cancelled.
            If ofile.ShowDialog <> DialogResult.Cancel Then
                msAccessDbName = ofile.FileName
                Dim dt As DataTable = modJaldeLix.GetListofMDBTables(ofile.FileName)

                Dim fPick As New frmPickTable
                If (dt Is Nothing = False) Then
                    'Populate Picktable winform
                    For Each drw As Object In dt.Rows
                        ' The third column of each row returned by GetListofMDBTables is taken as
                        ' the table name shown in the picker.
                        fPick.ListBox1.Items.Add(drw(2).ToString)
                    Next
                End If
                fPick.ShowDialog()
                ' If the user confirms without choosing a table, SelectedItem is Nothing. VB
                ' string comparison treats Nothing as equal to "", so the column step below is
                ' skipped.
                If fPick.Cancel = False Then
                    TName = fPick.ListBox1.SelectedItem
                End If

                ' The first picker is disposed before the same variable is given a fresh picker
                ' for the columns.
                fPick.Dispose()
                fPick = Nothing

                If TName <> "" Then
                    'Now ask for column headings
                    fPick = New frmPickTable
                    fPick.Text = "Select Columns..."
                    fPick.ListBox1.SelectionMode = SelectionMode.MultiSimple
                    ' Only the column captions of the first returned table are used; no row data
                    ' from the table is read here.
                    Dim ds As DataSet = modJaldeLix.GetODBCDataSetSchema(msAccessDbName, "select * from " & TName, TName)
                    If (ds Is Nothing = False) Then
                        dt = ds.Tables(0)
                        'Populate Picktable winform
                        For Each col As DataColumn In dt.Columns
                            fPick.ListBox1.Items.Add(col.Caption)
                        Next

                        fPick.ShowDialog()
                        If fPick.Cancel = False Then
                            ' In MultiSimple mode SelectedItems holds every entry the user toggled
                            ' on, in list order.
                            For Each G In fPick.ListBox1.SelectedItems
                                Dim CName As String = CType(G, String)
                                If CheckUserFieldExists(CName) = False Then
                                    ' Rows.Add() returns the new row's index, which is used to
                                    ' fetch the row and fill it. Cell 0 is the field name later
                                    ' used for option lookups, cell 1 a second copy of it, cell 2
                                    ' the type and cell 3 the options text.
                                    Dim MyRow As DataGridViewRow = UserDef.Rows(UserDef.Rows.Add())
                                    MyRow.Cells(0).Style.BackColor = Color.White
                                    MyRow.Cells(1).Style.BackColor = Color.White
                                    MyRow.Cells(2).Style.BackColor = Color.White
                                    MyRow.Cells(3).Style.BackColor = Color.White
                                    MyRow.Cells(0).Value = CName
                                    MyRow.Cells(1).Value = CName
                                    MyRow.Cells(2).Value = "text"
                                    MyRow.Cells(3).Value = ""
                                End If

                            Next

                        End If
                    End If
                    fPick.Dispose()
                    fPick = Nothing

                End If
            End If
            ofile.Dispose()
            ofile = Nothing
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "MDBSourceToolStripMenuItem_Click", ex.Message)
        End Try



    End Sub


    Private Sub CSVSourceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSVSourceToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' The Data Import tab's "Workflow Import": the SQL layer import, on the wizard's workflow
    ''' database, loads shapefile layers into its tables.
    ''' </summary>
    Private Sub butSQLImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSQLImport.Click
        Dim f As New frmSQLShapeImport
        ' The import form gets the wizard's current connection info, so layers land in the same
        ' database the wizard is editing.
        f.SetODBC(m_ODBC)
        f.ShowDialog()
        f.Dispose()
        f = Nothing
    End Sub

#Region "Coding"
    ''' <summary>
    ''' Resets every reminders control to its default, then loads the stored recurring reminders for
    ''' the current workflow and the notification group names found on disk. The table choices are
    ''' the workflow table and the same name with "Inspection" appended, and the first one is
    ''' preselected.
    ''' </summary>
    Private Sub FillRemindersList()
        lsvReminders.Items.Clear()
        lsvReminders.Tag = Nothing
        cboReminderTable.Items.Clear()
        cboReminderTable.Items.Add(txtWFTable.Text)
        cboReminderTable.Items.Add(txtWFTable.Text & "Inspection")
        cboReminderTable.SelectedIndex = 0
        cboRecurrence.SelectedIndex = 0
        txtReminder.Text = ""
        txtReminderWhere.Text = ""
        ' The two hour pickers default to 8 and 15.
        UpDownRHour1.Value = 8
        UpDownRHour2.Value = 15
        txtRMap.Text = ""
        cboGroup.Items.Clear()
        cboGroup.Text = ""
        chkReminderOn.Checked = False


        '#Reminders
        Dim ds As DataSet
        ' Single quotes are doubled, so a workflow named O'Neil is sent as O''Neil inside one SQL
        ' literal. Only notifications whose notifyaction starts with RECUR are listed.
        ds = modJaldeLix.GetODBCDataSet(m_ODBC.CS, "Select * from gsnotifications where workflow = '" & txtWFTable.Text.Replace("'", "''") & "' and notifyaction like 'RECUR%'", "reminder")
        If (ds Is Nothing = False) Then
            For Each drw As DataRow In ds.Tables(0).Rows
                Dim lvwItem As ListViewItem
                ' Rows with actioncomplete equal to 2 get image 11 and Tag 2; any other value gets
                ' image 12 and Tag 0. Each item is keyed by its gsid.
                If drw("actioncomplete") = 2 Then
                    lvwItem = lsvReminders.Items.Add(drw("gsid"), drw("subjecttext"), 11)
                    lvwItem.Tag = 2
                Else
                    lvwItem = lsvReminders.Items.Add(drw("gsid"), drw("subjecttext"), 12)
                    lvwItem.Tag = 0
                End If

            Next
        End If

        Dim sFile As String
        Dim sPath As String
        ' GetFileName splits the root web path into a file part and a folder part. The folder part
        ' is joined to "GsNotifications" with no separator added.
        GetFileName(g_RootWebIDPath, sFile, sPath)
        Dim CurDir = sPath & "GsNotifications"

        If System.IO.Directory.Exists(CurDir) = True Then
            Dim aName() As String
            'Check for xml files in the folder and process them if any
            Dim sf As String
            aName = System.IO.Directory.GetFiles(CurDir)

            For Each sf In aName
                GetFileName(sf, sFile, sPath)
                ' Names are matched case-insensitively and split on dots. Only names with exactly
                ' three parts add their middle part as a group: "notifygroup.Crew.xml" adds
                ' "Crew", but "notifygroup.Crew.A.xml" is skipped.
                If sFile.ToLower.StartsWith("notifygroup") Then
                    Dim nameParts = sFile.Split(".")

                    If nameParts.Length = 3 Then
                        cboGroup.Items.Add(nameParts(1))
                    End If


                End If
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Adds a workflow. The "blank" node asks for a name and creates an empty workflow of the
    ''' chosen type; any other node loads its template file. FillWorkflows then refreshes the list.
    ''' </summary>
    Private Sub butAddWF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddWF.Click
        Dim fSelect As New frmSelectWorkflow
        fSelect.LoadWorkFlows()
        fSelect.ShowDialog()
        ' Under Mono the closed dialog's tree has lost its handle, and SelectedNode reads Nothing
        ' until the handle is made again.
        Dim treeHandle As IntPtr = fSelect.TreeView1.Handle

        If fSelect.Cancel = False Then
            If fSelect.TreeView1.SelectedNode.Name = "blank" Then
                ' Places the input box about 100 pixels right of and 50 pixels below the button's
                ' position, measured from the form's corner.
                Dim x = Me.Left + butAddWF.Left + 100
                Dim y = Me.Top + butAddWF.Top + 50
                Dim WFName As String = InputBox("Enter Workflow Name:", "DalneRex Go Workflows", "", x, y)
                If WFName <> "" Then
                    'check if workflow with same name exists and modify the wfName if so
                    Dim WFs As New clsWorkFlows
                    ' A taken name gets a number appended to the original name, not to the last
                    ' try. If "Water" exists, the code tries "Water1", then "Water2", and so on up
                    ' to 999.
                    If WFs.WorkflowExists(m_ODBC.CS, WFName) = True Then
                        Dim BaseName As String = WFName
                        For i As Integer = 1 To 999
                            WFName = BaseName & i.ToString
                            If WFs.WorkflowExists(m_ODBC.CS, WFName) = False Then
                                Exit For
                            End If
                        Next
                    End If

                    ' The workflow's entry is written through UpdateWFTable before CreateWorkFlow
                    ' builds it, and both use the name and type chosen above.
                    WFs.UpdateWFTable(m_ODBC.CS, WFName, "", WFName, "", fSelect.cboWfType.Text, False, False, "")
                    WFs.CreateWorkFlow(m_ODBC.CS, WFName, fSelect.cboWfType.Text)
                    WFs = Nothing

                    Try
                        ' The shared connection is cleared and rebuilt from GsGO_CS, and the
                        ' workflow list is reloaded into m_WFDs. If that reload returns nothing or
                        ' throws, DSN and CS are left empty so later calls see no connection.
                        m_ODBC.DSN = ""
                        m_ODBC.CS = GsGO_CS(False, "60")
                        Dim ds As DataSet
                        ds = modJaldeLix.GetODBCDataSet(m_ODBC.CS, "Select * from GsWorkflows", "WF")
                        If (ds Is Nothing = False) Then
                            m_WFDs = ds
                        Else
                            m_ODBC.DSN = ""
                            m_ODBC.CS = ""
                        End If

                    Catch ex As Exception
                        AddGsGOErr("WorkflowWizard", "butAddWF_Click_1", ex.Message)
                        m_ODBC.DSN = ""
                        m_ODBC.CS = ""
                    End Try

                    FillWorkflows()
                End If
            Else
                Dim tmpName As String = ""
                ' ".xml" is removed, in any case, from the template file name to form the key for
                ' ReadINI. Only a WFVERSION of exactly "2" uses the newer loader.
                tmpName = Replace(fSelect.TreeView1.SelectedNode.Name, ".xml", "", Compare:=CompareMethod.Text)
                If ReadINI(tmpName, "[WFVERSION]") = "2" Then
                    ' An empty NEWNAME lets AddWorkflowTemplateXML2 keep the template's own name.
                    ' Otherwise NEWNAME is made unique with the same numbered-suffix loop used for
                    ' blank workflows.
                    Dim newname = ReadINI(tmpName, "[NEWNAME]")
                    If newname = "" Then
                        AddWorkflowTemplateXML2(fSelect.TreeView1.SelectedNode.Name, "")
                    Else
                        Dim WFs As New clsWorkFlows
                        If WFs.WorkflowExists(m_ODBC.CS, newname) = True Then
                            Dim BaseNewName As String = newname
                            For i As Integer = 1 To 999
                                newname = BaseNewName & i.ToString
                                If WFs.WorkflowExists(m_ODBC.CS, newname) = False Then
                                    Exit For
                                End If
                            Next
                        End If
                        AddWorkflowTemplateXML2(fSelect.TreeView1.SelectedNode.Name, newname)
                    End If
                Else
                    ' Any WFVERSION other than "2", including a missing one, goes to the older
                    ' loader.
                    AddWorkflowTemplateXML(fSelect.TreeView1.SelectedNode.Name)
                End If


                FillWorkflows()
            End If
            fSelect.Dispose()
            fSelect = Nothing
        Else 'user pressed Cancel
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected workflow after the user confirms, then deletes every form listed in
    ''' lsvForms together with its project mappings. Nothing happens when no workflow is selected,
    ''' and errors are logged rather than raised.
    ''' </summary>
    Private Sub butDeleteWF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteWF.Click
        Try
            If ListView1.SelectedItems.Count = 0 Then Exit Sub
            If ShowMessageGo(True, "Are you sure you want to delete this workflow?  All data will be lost.") = True Then
                lsvFeature.Items.Clear()
                lsvInsp.Items.Clear()
                Dim WFName As String = ListView1.SelectedItems(0).Text
                Dim WFs As New clsWorkFlows
                Dim WFID As Integer
                ' The workflow id comes from the tag on txtWFTable; when that tag is empty, -1 is
                ' passed to DeleteWF.
                If txtWFTable.Tag Is Nothing = True Then
                    WFID = -1
                Else
                    WFID = CType(txtWFTable.Tag, Integer)
                End If
                WFs.DeleteWF(m_ODBC.CS, WFName, WFID)

                ' Each form item's Tag holds its form entity. The project's form mappings are
                ' queried again for every form, and a mapping is removed when its FormID matches
                ' case-insensitively. The form entity itself is deleted last.
                For Each lvi As ListViewItem In lsvForms.Items
                    Dim GoForm As GalveRio.GoFormEntity
                    GoForm = CType(lvi.Tag, GalveRio.GoFormEntity)
                    Dim GoPFormList As List(Of GalveRio.GoPFormEntity)
                    GoPFormList = g_Blob.QueryGoPForms(g_GoProject.GoProjectID())
                    For Each GoPForm In GoPFormList
                        If GoPForm.FormID.ToLower = GoForm.FormID.ToLower Then
                            g_Blob.DeleteGoPForm(GoPForm) 'delete the Mapping (helps stay compatible with 7.1)
                        End If
                    Next
                    g_Blob.DeleteGoForm(GoForm)
                Next
                FillWorkflows()
            End If
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "butDeleteWF_Click_1", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Builds grid rows from an ODBC source. The source list starts with "User", followed by each
    ''' name in g_ODBCList. After OK, the connection string is built from the typed DSN, user and
    ''' password; then a table is picked and its columns are picked and typed.
    ''' </summary>
    Private Sub ODBCSourceToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ODBCSourceToolStripMenuItem.Click

        Try
            Dim ofrm As New frmODBC

            Dim CS As String = ""
            Dim usertables As DataTable = Nothing
            Dim systables As DataTable = Nothing
            Dim TName As String = ""
            Dim vName As String = ""
            Dim fName As String = ""

            With ofrm.ComboBox2
                .Items.Clear()
                .Items.Add("User")
            End With
            Dim odbcInfo As modJaldeLix.ODBCConnectionInfo
            For Each odbcInfo In g_ODBCList
                ofrm.ComboBox2.Items.Add(odbcInfo.Name)
            Next
            ofrm.ComboBox2.SelectedIndex = 0


            ofrm.ShowDialog()
            If ofrm.Cancel = False Then
                With ofrm
                    odbcInfo.Name = .ComboBox2.Text
                    odbcInfo.DSN = .txtDSN.Text
                    odbcInfo.UID = .TextBox1.Text
                    odbcInfo.PWD = .TextBox2.Text
                    ' Produces a string of the form "DSN=Field;UID=u;PWD=p;", with each value
                    ' inserted exactly as typed.
                    odbcInfo.CS = "DSN=" & odbcInfo.DSN & ";UID=" & odbcInfo.UID & ";PWD=" & odbcInfo.PWD & ";"
                    CS = odbcInfo.CS

                    Select Case .ComboBox1.Text
                        Case "Views"
                        Case "Tables"
                    End Select
                End With

                ' Rows from the user-table list are offered unless their table_schem is "sys" or
                ' "information_schema", compared case-insensitively. Every row from the
                ' system-table list is offered.
                Dim fPick As New frmPickTable
                If (usertables Is Nothing = False) Then
                    For Each drw As DataRow In usertables.Rows
                        If drw("table_schem").ToString.ToLower <> "sys" Then
                            If drw("table_schem").ToString.ToLower <> "information_schema" Then
                                fPick.ListBox1.Items.Add(drw("table_name"))
                            End If
                        End If
                    Next
                End If
                If (systables Is Nothing = False) Then
                    For Each drw As DataRow In systables.Rows
                        fPick.ListBox1.Items.Add(drw("table_name"))
                    Next
                End If
                fPick.ShowDialog()
                If fPick.Cancel = False Then
                    TName = fPick.ListBox1.SelectedItem
                    ' A confirmed picker with no table selected gives a TName that compares equal
                    ' to "", so no column picker is shown.
                    If TName <> "" Then
                        'Now ask for column headings
                        Dim fPickCols As New frmPickTable
                        fPickCols.Text = "Select Columns..."
                        fPickCols.ListBox1.SelectionMode = SelectionMode.MultiSimple
                        Dim ds As DataSet = modJaldeLix.GetODBCDataSetSchema(CS, "select * from " & TName, TName)
                        If (ds Is Nothing = False) Then
                            usertables = ds.Tables(0)
                            'Populate Picktable winform
                            For Each col As DataColumn In usertables.Columns
                                fPickCols.ListBox1.Items.Add(col.Caption)
                            Next

                            fPickCols.ShowDialog()
                            If fPickCols.Cancel = False Then
                                Dim bDate As Boolean
                                Dim bTime As Boolean
                                For Each G In fPickCols.ListBox1.SelectedItems
                                    Dim CName As String = CType(G, String)
                                    If CheckUserFieldExists(CName) = False Then
                                        Dim MyRow As DataGridViewRow = UserDef.Rows(UserDef.Rows.Add())
                                        MyRow.Cells(0).Style.BackColor = Color.White
                                        MyRow.Cells(1).Style.BackColor = Color.White
                                        MyRow.Cells(2).Style.BackColor = Color.White
                                        MyRow.Cells(3).Style.BackColor = Color.White

                                        ' The stored option text chooses the row's type. Text that
                                        ' is not empty and does not start with "<" makes a List
                                        ' row with that text as its options; "<comment>" in any
                                        ' case makes a Comment row; any other "<" text or an empty
                                        ' result makes a Text row. The date and time flags are
                                        ' filled by the call but not read here.
                                        Dim sOption As String = GetODBCFieldOption(CS, CName, bDate, bTime)
                                        If sOption.Length > 0 Then
                                            If sOption.StartsWith("<") = False Then
                                                MyRow.Cells(0).Value = CName
                                                MyRow.Cells(1).Value = CName
                                                MyRow.Cells(2).Value = "List"
                                                MyRow.Cells(3).Value = sOption
                                            Else
                                                If sOption.ToLower = "<comment>" Then
                                                    MyRow.Cells(0).Value = CName
                                                    MyRow.Cells(1).Value = CName
                                                    MyRow.Cells(2).Value = "Comment"
                                                    MyRow.Cells(3).Value = ""
                                                Else
                                                    MyRow.Cells(0).Value = CName
                                                    MyRow.Cells(1).Value = CName
                                                    MyRow.Cells(2).Value = "Text"
                                                    MyRow.Cells(3).Value = ""
                                                End If
                                            End If
                                        Else
                                            MyRow.Cells(0).Value = CName
                                            MyRow.Cells(1).Value = CName
                                            MyRow.Cells(2).Value = "Text"
                                            MyRow.Cells(3).Value = ""
                                        End If

                                    End If

                                Next

                            End If
                        End If
                        fPickCols.Dispose()
                        fPickCols = Nothing
                    End If


                End If
                fPick.Dispose()
                fPick = Nothing


            End If
            ofrm.Dispose()
            ofrm = Nothing
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "ODBCSourceToolStripMenuItem_click", ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Prompts for an ODBC source the same way. Then, for each grid row whose label is not GROUP
    ''' and whose type is LIST, compared case-insensitively, it stores the row's options text under
    ''' the field name in cell 0.
    ''' </summary>
    Private Sub SendToFieldOptionsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToFieldOptionsToolStripMenuItem.Click
        Try
            Dim ofrm As New frmODBC

            Dim CS As String = ""
            Dim systables As DataTable = Nothing
            Dim usertables As DataTable = Nothing
            Dim TName As String = ""
            Dim vName As String = ""
            Dim fName As String = ""

            With ofrm.ComboBox2
                .Items.Clear()
                .Items.Add("User")
            End With
            Dim odbcInfo As modJaldeLix.ODBCConnectionInfo
            For Each odbcInfo In g_ODBCList
                ofrm.ComboBox2.Items.Add(odbcInfo.Name)
            Next
            ofrm.ComboBox2.SelectedIndex = 0


            ofrm.ShowDialog()
            If ofrm.Cancel = False Then
                With ofrm
                    odbcInfo.Name = .ComboBox2.Text
                    odbcInfo.DSN = .txtDSN.Text
                    odbcInfo.UID = .TextBox1.Text
                    odbcInfo.PWD = .TextBox2.Text
                    odbcInfo.CS = "DSN=" & odbcInfo.DSN & ";UID=" & odbcInfo.UID & ";PWD=" & odbcInfo.PWD & ";"
                    CS = odbcInfo.CS
                End With

                For Each G As DataGridViewRow In UserDef.Rows
                    If G.Cells(1).Value.ToString.ToUpper <> "GROUP" Then
                        If G.Cells(2).Value.ToString.ToUpper = "LIST" Then
                            If Not IsDBNull((G.Cells(3).Value.ToString)) Then
                                UpdateODBCFieldOption(CS, G.Cells(0).Value.ToString, G.Cells(3).Value.ToString)
                            End If
                        End If
                    End If
                Next
            End If
            ofrm.Dispose()
            ofrm = Nothing
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "SendToFieldOptionsToolStripmenuItem_click", ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Prompts for an ODBC source, then refreshes the options of every LIST row whose label is not
    ''' GROUP from the source's stored option text.
    ''' </summary>
    Private Sub UpdateOptionsFromGsGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateOptionsFromGsGo.Click
        Try
            Dim ofrm As New frmODBC

            Dim CS As String = ""
            Dim systables As DataTable = Nothing
            Dim usertables As DataTable = Nothing
            Dim TName As String = ""
            Dim vName As String = ""
            Dim fName As String = ""

            With ofrm.ComboBox2
                .Items.Clear()
                .Items.Add("User")
            End With
            Dim odbcInfo As modJaldeLix.ODBCConnectionInfo
            For Each odbcInfo In g_ODBCList
                ofrm.ComboBox2.Items.Add(odbcInfo.Name)
            Next
            ofrm.ComboBox2.SelectedIndex = 0


            ofrm.ShowDialog()
            If ofrm.Cancel = False Then
                With ofrm
                    odbcInfo.Name = .ComboBox2.Text
                    odbcInfo.DSN = .txtDSN.Text
                    odbcInfo.UID = .TextBox1.Text
                    odbcInfo.PWD = .TextBox2.Text
                    odbcInfo.CS = "DSN=" & odbcInfo.DSN & ";UID=" & odbcInfo.UID & ";PWD=" & odbcInfo.PWD & ";"
                    CS = odbcInfo.CS

                End With
                Dim bDate As Boolean
                Dim bTime As Boolean
                Dim sOption As String
                For Each G As DataGridViewRow In UserDef.Rows
                    If G.Cells(1).Value.ToString.ToUpper <> "GROUP" Then
                        If G.Cells(2).Value.ToString.ToUpper = "LIST" Then
                            sOption = GetODBCFieldOption(CS, G.Cells(0).Value.ToString, bDate, bTime)
                            ' Cell 3 is replaced only when the stored text is non-empty and does
                            ' not start with "<". Marker values such as "<comment>" and fields
                            ' with nothing stored leave the row's current options unchanged.
                            If sOption.Length > 0 Then
                                If sOption.ToLower.StartsWith("<") = False Then
                                    G.Cells(3).Value = sOption
                                End If
                            End If

                        End If
                    End If
                Next

            End If
            ofrm.Dispose()
            ofrm = Nothing
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "UpdateOptionsFromGsGo", ex.Message)
        End Try


    End Sub


End Class
