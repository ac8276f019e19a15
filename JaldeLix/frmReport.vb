' Lets a user pick a form definition, fill in a report for it across tabbed field groups, and keep
' reports as local XML files or in a blob store. Selecting a form in ComboBox1 clears the editor
' and lists that form's sent, unsent or saved reports in DataGridView1. NewReport or OpenReport
' then loads m_ActiveDS, whose first table holds one row per field, and ReportCreateTabs adds a
' tab for each group row. Each tab switch writes the visible controls back into m_ActiveDS before
' AddtoForm rebuilds TableLayoutPanel1, with TabControl2.Tag carrying the start row between those
' steps. SaveReport flushes the visible tab, then sends or writes the report.
Imports JaldeLix.GalveRio

Public Class frmReport

    ''' <summary>
    ''' Set to True by FormValueChanged whenever a generated field control raises a text or
    ''' selection change.
    ''' </summary>
    Private m_hasChanged As Boolean = False
    Private m_WebID As String = ""
    ''' <summary>
    ''' Header metadata that LoadFormHeader copies into the matching key rows of a new report.
    ''' NewReport and OpenReport create it when it is Nothing; otherwise they give it a new RowKey
    ''' and refresh its PartitionKey, FormID and DeviceID, keeping whatever else SetReportHeader
    ''' supplied.
    ''' </summary>
    Private m_ReportHeader As GoReportHeaderEntity = Nothing
    ''' <summary>
    ''' The form chosen in ComboBox1. Its FormID filters both report lists and is stamped on every
    ''' report sent to the blob store.
    ''' </summary>
    Private m_ActiveForm As GoPFormEntity = Nothing
    ''' <summary>
    ''' The report being edited. In Tables(0), column 0 is the key, 1 the display label, 2 the field
    ''' type, 3 the comma-separated options and 5 the default, plus a "value" column. Row order
    ''' matters, because tabs and panel rows are mapped to rows by index.
    ''' </summary>
    Private m_ActiveDS As DataSet = Nothing
    ''' <summary>
    ''' True only when the project's MapSyncType is "ms4" and the selected form's name is one of the
    ''' seven names listed in ComboBox1_SelectedIndexChanged. It turns on loading and saving of the
    ''' 8 by 12 MCMBMPS table kept in butMCMBMP.Tag.
    ''' </summary>
    Private m_isMS4Form As Boolean = False
    ''' <summary>
    ''' When True, TabControl2 tab changes only raise ReportTabIndexChanged, and the field panel is
    ''' neither rebuilt nor written back.
    ''' </summary>
    Private m_IsPreview As Boolean = False
    ''' <summary>
    ''' Copied into SplitContainer1.Panel2Collapsed by ClearForm. It also stops SaveReport from
    ''' refreshing the report list.
    ''' </summary>
    Private m_ViewForm As Boolean = False

    ''' <summary>
    ''' Raised in preview mode with the selected tab index and that tab's Tag, which is the index of
    ''' the tab's first row in m_ActiveDS.
    ''' </summary>
    Friend Event ReportTabIndexChanged(ByVal argIndex As Integer, ByVal argRow As Integer)
    Friend Event BackButtonClicked()
    ''' <summary>
    ''' Raised by SaveReport with m_ActiveDS once the report has been sent or written to the insp
    ''' folder.
    ''' </summary>
    Friend Event ReportSaved(ByVal argDS As DataSet)
    ''' <summary>
    ''' Linked-media form that is never shown itself. It is kept off-screen, and its Panel1 is moved
    ''' into panLayout while media are viewed.
    ''' </summary>
    Private WithEvents m_Media As New frmLinkMedia
    ''' <summary>
    ''' When not empty, this replaces the current project ID in GetForms. Only OpenExistingReport
    ''' sets it.
    ''' </summary>
    Private m_CustomProject As String = ""

    Friend Property ViewForm As Boolean
        Get
            Return m_ViewForm
        End Get
        Set(value As Boolean)
            m_ViewForm = value
        End Set
    End Property

    Public Property IsPreview As Boolean
        Get
            Return m_IsPreview
        End Get
        Set(value As Boolean)
            m_IsPreview = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the header and reloads the form list. Selecting index 0 raises
    ''' ComboBox1_SelectedIndexChanged, so the editor is cleared and the report list refreshed for
    ''' the first form.
    ''' </summary>
    Friend Sub SetReportHeader(ByVal argHeader As GoReportHeaderEntity)

        m_ReportHeader = argHeader
        ComboBox1.Items.Clear()
        GetForms()
        If ComboBox1.Items.Count > 0 Then
            ComboBox1.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Shared change handler for the generated controls. It only sets the changed flag.
    ''' </summary>
    Private Sub FormValueChanged(sender As Object, e As EventArgs)

        m_hasChanged = True

    End Sub

    ''' <summary>
    ''' Appends one row to TableLayoutPanel1: a read-only label in column 0 and, in column 1, an
    ''' editor chosen by argType without regard to case. UpdateReportDS reads only column 1 and only
    ''' TextBox, ComboBox and DateTimePicker controls. Any other control, or a missing one, leaves
    ''' that row's stored value untouched. Any exception is swallowed, so a row can end up with only
    ''' part of its controls.
    ''' </summary>
    Friend Sub AddtoForm(ByVal argName As String, ByVal argType As String, ByVal argOptions As String, ByVal argValue As Object, Optional ByVal argDefault As String = "")

        System.Diagnostics.Debug.WriteLine(argName & " " & argType & " " & argOptions)

        Try

            With TableLayoutPanel1

                ' RowCount is raised first, so the new row index is RowCount - 1. Panel row i
                ' therefore lines up with data row (start row + i), which UpdateReportDS relies
                ' on.
                .RowCount += 1

                Dim col1 As TextBox
                Dim col3 As Button
                Dim col2 As ComboBox
                Dim col4 As CheckBox
                Dim col5 As DateTimePicker

                ' Group rows get a green banner reading "Group" as their label. The group's own
                ' name goes in column 1, in the "group" case below.
                If argType.ToLower <> "group" Then

                    col1 = New TextBox
                    col1.ReadOnly = True
                    col1.Text = argName
                    col1.Dock = DockStyle.Top
                    col1.Visible = True

                Else

                    col1 = New TextBox
                    col1.ReadOnly = True
                    col1.BorderStyle = BorderStyle.None
                    col1.BackColor = Color.Green
                    col1.Multiline = True
                    col1.Height = 30
                    col1.ForeColor = Color.White
                    col1.Text = "Group"
                    col1.Dock = DockStyle.Top
                    col1.Visible = True

                End If

                col1.TabStop = False
                AddHandler col1.TextChanged, AddressOf FormValueChanged

                .Controls.Add(col1, 0, .RowCount - 1)

                Select Case argType.ToLower
                    ' The stored value rides in the button's Tag. Because a Button is not read
                    ' back by UpdateReportDS, this row's value in m_ActiveDS is never changed from
                    ' the panel.
                    Case "bmpbutton"
                        col3 = New Button
                        col3.Text = "MCM/BMP Wizard..."
                        col3.Visible = True
                        col3.Dock = DockStyle.Top
                        col3.ForeColor = Color.Black
                        col3.FlatStyle = FlatStyle.Standard
                        col3.UseVisualStyleBackColor = True
                        col3.Height = col1.Height
                        col3.ImageAlign = ContentAlignment.MiddleLeft
                        .Controls.Add(col3, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then
                            col3.Tag = argValue
                        End If
                    ' The stored GUID is shown when there is one; otherwise a fresh GUID is made.
                    Case "guid"

                        col1 = New TextBox
                        col1.ReadOnly = True
                        If argValue IsNot Nothing AndAlso argValue.ToString <> "" Then
                            col1.Text = argValue.ToString
                        Else
                            col1.Text = System.Guid.NewGuid.ToString
                        End If
                        col1.Dock = DockStyle.Top
                        col1.Visible = True
                        ' The box is read-only but still a TextBox, so UpdateReportDS saves its
                        ' text. A GUID generated here becomes the stored value at the next tab
                        ' switch or save.
                        .Controls.Add(col1, 1, .RowCount - 1)

                    ' Yes/No picker whose items have the same Display and Value, so either a
                    ' stored "Yes" or a stored "No" matches when assigned to Text.
                    Case "yesno"

                        col2 = New ComboBox
                        col2.Dock = DockStyle.Top
                        ' A leading comma in the options makes the list pick-only. Without it the
                        ' user may also type free text, which UpdateReportDS saves when no item is
                        ' selected.
                        If argOptions.StartsWith(",") Then
                            col2.DropDownStyle = ComboBoxStyle.DropDownList
                        Else
                            col2.DropDownStyle = ComboBoxStyle.DropDown
                        End If
                        Dim myValue As cValue
                        myValue = New cValue
                        myValue.Display = "Yes"
                        myValue.Value = "Yes"
                        col2.Items.Add(myValue)

                        myValue = New cValue
                        myValue.Display = "No"
                        myValue.Value = "No"
                        col2.Items.Add(myValue)


                        col2.BackColor = Color.LightBlue
                        col2.DisplayMember = "Display"
                        col2.ValueMember = "Value"
                        AddHandler col2.TextChanged, AddressOf FormValueChanged
                        AddHandler col2.SelectedIndexChanged, AddressOf FormValueChanged
                        col2.Visible = True

                        .Controls.Add(col2, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then
                            col2.Text = argValue.ToString
                        End If

                    ' Read-only display of the stored value. Being a TextBox, its text is still
                    ' written back by UpdateReportDS.
                    Case "header"
                        col1 = New TextBox
                        col1.ReadOnly = True
                        col1.Multiline = False
                        col1.Dock = DockStyle.Top
                        col1.Visible = True

                        .Controls.Add(col1, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then
                            col1.Text = argValue.ToString
                        End If

                    ' Banner for a group row, showing the row's label centred. This is the first
                    ' panel row of each group tab.
                    Case "group"

                        col1 = New TextBox
                        col1.ReadOnly = True
                        col1.BorderStyle = BorderStyle.None
                        col1.BackColor = Color.Green
                        col1.Multiline = True
                        col1.Height = 30
                        col1.TextAlign = HorizontalAlignment.Center
                        col1.ForeColor = Color.White
                        col1.Text = argName
                        col1.Dock = DockStyle.Top
                        col1.Visible = True
                        col1.TabStop = False

                        .Controls.Add(col1, 1, .RowCount - 1)

                    ' List-type rows also arrive here, because TabControl2_SelectedIndexChanged
                    ' passes them as "text" with their options. Empty options give a free text
                    ' box; anything else gives a combo box.
                    Case "text"

                        If argOptions = "" Then
                            col1 = New TextBox
                            col1.ReadOnly = False
                            col1.Text = ""
                            col1.Dock = DockStyle.Top
                            col1.Visible = True
                            AddHandler col1.TextChanged, AddressOf FormValueChanged

                            .Controls.Add(col1, 1, .RowCount - 1)

                            If argValue IsNot Nothing Then
                                col1.Text = argValue.ToString
                            End If
                            ' For MS4 projects the CUSTID field is locked and filled from the
                            ' project description's first space-separated word. For example,
                            ' "MS4-12 North" gives "MS4-12", overriding any stored value.
                            If argName.ToUpper = "CUSTID" Then
                                If g_GoProject IsNot Nothing Then
                                    If g_GoProject.Description.StartsWith("MS4-") Then
                                        Dim cut() As String = g_GoProject.Description.Split(New Char() {" "c})
                                        col1.ReadOnly = True
                                        col1.Text = cut(0).Trim
                                    End If
                                End If
                            End If
                        Else
                            col2 = New ComboBox
                            col2.Dock = DockStyle.Top
                            If argOptions.StartsWith(",") Then
                                col2.DropDownStyle = ComboBoxStyle.DropDownList
                            Else
                                col2.DropDownStyle = ComboBoxStyle.DropDown
                            End If
                            col2.BackColor = Color.Wheat
                            Dim part() As String
                            Dim value() As String

                            ' Each comma part is "value;display" or a single word used for both.
                            ' Example: ",A;Alpha,B" gives an empty part that is skipped, an item
                            ' with Value "A" shown as "Alpha", and an item "B". The leading comma
                            ' also makes the list pick-only.
                            part = argOptions.Split(New Char() {","c})
                            For Each smsg As String In part
                                If smsg <> "" Then
                                    Dim myValue As New cValue
                                    value = smsg.Split(New Char() {";"c})
                                    If value.Length > 1 Then
                                        myValue.Display = value(1).Trim
                                        myValue.Value = value(0).Trim
                                    Else
                                        myValue.Display = value(0).Trim
                                        myValue.Value = value(0).Trim
                                    End If
                                    col2.Items.Add(myValue)
                                End If
                            Next

                            col2.DisplayMember = "Display"
                            col2.ValueMember = "Value"
                            AddHandler col2.TextChanged, AddressOf FormValueChanged
                            AddHandler col2.SelectedIndexChanged, AddressOf FormValueChanged
                            col2.Visible = True

                            .Controls.Add(col2, 1, .RowCount - 1)
                            ' The saved entry is matched against the Value part, which
                            ' UpdateReportDS saves; Text covers entries stored as display text.
                            If argValue IsNot Nothing Then
                                col2.Text = argValue.ToString
                                For Each item As cValue In col2.Items
                                    If item.Value.ToString = argValue.ToString Then
                                        col2.SelectedItem = item
                                        Exit For
                                    End If
                                Next
                            End If

                        End If
                    Case "date"

                        ' The picker starts at the current time. CDate parses with the current
                        ' culture, and a stored value that does not parse, including the empty
                        ' string FillForm puts in unfilled fields, throws into the outer Catch.
                        ' The picker stays at now, and that date is what gets saved later.
                        col5 = New DateTimePicker
                        col5.Dock = DockStyle.Top
                        col5.Value = Date.Now
                        col5.Visible = True
                        AddHandler col5.TextChanged, AddressOf FormValueChanged

                        .Controls.Add(col5, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then
                            col5.Value = CDate(argValue.ToString)

                        End If

                    ' Multi-line free text, 100 pixels tall with a vertical scroll bar. Its text
                    ' is saved as typed.
                    Case "comment"

                        col1 = New TextBox
                        col1.Multiline = True
                        col1.Height = 100
                        col1.ScrollBars = ScrollBars.Vertical
                        col1.Visible = True
                        col1.WordWrap = True
                        col1.Dock = DockStyle.Top
                        AddHandler col1.TextChanged, AddressOf FormValueChanged

                        .Controls.Add(col1, 1, .RowCount - 1)
                        If argValue IsNot Nothing Then
                            col1.Text = argValue.ToString
                        End If
                End Select

            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies m_ActiveDS's first table into a new two-column "results" table of field and value
    ''' strings, with DBNull values written as "". MUIDG receives the value of the "reportid" row.
    ''' The result is Nothing when no report is loaded or when copying fails.
    ''' </summary>
    Private Function GetPrintActiveDS(ByRef MUIDG As String) As DataSet

        Dim ds As DataSet

        Try

            ds = Nothing

            If m_ActiveDS IsNot Nothing Then
                ds = New DataSet
                ds.Tables.Add("results")
                ds.Tables(0).Columns.Add("Field", GetType(String))
                ds.Tables(0).Columns.Add("Value", GetType(String))

                For Each objrow As DataRow In m_ActiveDS.Tables(0).Rows
                    Dim objres As DataRow
                    objres = ds.Tables(0).Rows.Add()
                    objres(0) = objrow(0)
                    If Not IsDBNull(objrow.Item("value")) Then
                        objres(1) = objrow.Item("value")
                    Else
                        objres(1) = ""
                    End If

                    If objres(0).ToString.ToLower = "reportid" Then
                        MUIDG = objres(1)
                    End If
                Next
            End If

            Return ds

        Catch ex As Exception
            Return Nothing
        End Try


    End Function


    ''' <summary>
    ''' Appends the project's forms to ComboBox1 without clearing it, so callers clear it first. The
    ''' project ID is m_CustomProject if that is set, otherwise the current project's ID. A manager
    ''' with a blob connection gets forms from the blob store, and they are then written out with
    ''' WriteFormstoXML. Everyone else gets the list GetListofForms returns. Any error leaves the
    ''' list as far as it was filled.
    ''' </summary>
    Friend Sub GetForms()

        Try

            Dim x As New GoXMLHandler
            Dim fileString As String
            Dim path As String
            Dim dirname As String
            Dim projectID As String

            projectID = ""
            If m_CustomProject <> "" Then
                projectID = m_CustomProject
            Else
                projectID = g_GoProject.GoProjectID()
            End If

            path = g_RootWebIDPath

            ' Only dirname is used: the Forms folder is created beside the root web path, inside a
            ' folder named for the project.
            GetFileName(path, fileString, dirname)

            path = dirname & projectID

            ComboBox1.DisplayMember = "FormName"

            If g_IsManager And g_Blob.IsConnected Then
                Dim l As List(Of GoPFormEntity) = g_Blob.QueryGoPForms(projectID)

                CreateFolder(CheckforSlash(path) & "Forms")
                For Each objP As GoPFormEntity In l
                    ComboBox1.Items.Add(objP)
                Next

                x.WriteFormstoXML(projectID, "")

            Else

                Dim l As List(Of GoXMLHandler.objForm) = x.GetListofForms("")
                For Each objP As GoXMLHandler.objForm In l
                    ComboBox1.Items.Add(objP.GoForm)
                Next

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Looks up the field in the linked object's data set, used to prefill new reports. It returns
    ''' "" when there is no linked data or the lookup throws.
    ''' </summary>
    Private Function GetPrefillValue(ByVal argField As String) As String

        Try
            If g_LinkObject.DS IsNot Nothing Then
                Dim x As New GoXMLHandler
                Return x.GetXMLValue2(g_LinkObject.DS.Tables(0), argField)
            End If
        Catch ex As Exception

        End Try
        Return ""

    End Function

    ''' <summary>
    ''' Sets "value" on every row whose "field" column matches argField regardless of case, and
    ''' treats Nothing as "". The data set is changed in place, and AcceptChanges leaves all rows
    ''' Unchanged. The same instance is returned even after an error.
    ''' </summary>
    Private Function SetReportDSValuebyField(ByVal ds As DataSet, ByVal argField As String, ByVal argValue As String) As DataSet

        Dim row As DataRow

        Try

            If argValue Is Nothing Then
                argValue = ""
            End If

            For Each row In ds.Tables(0).Rows
                If row.Item("field").ToString.ToLower = argField.ToLower Then
                    row.Item("value") = argValue
                End If
            Next

            ds.AcceptChanges()

            Return ds

        Catch ex As Exception
            Return ds
        End Try

    End Function

    ''' <summary>
    ''' Same as SetReportDSValuebyField but matches the "key" column. A key with no row changes
    ''' nothing, and duplicate keys are all set. Callers ignore the return value because the update
    ''' happens in place.
    ''' </summary>
    Private Function SetReportDSValue(ByVal ds As DataSet, ByVal argKey As String, ByVal argValue As String) As DataSet

        Dim row As DataRow

        Try

            If argValue Is Nothing Then
                argValue = ""
            End If

            For Each row In ds.Tables(0).Rows
                If row.Item("key").ToString.ToLower = argKey.ToLower Then
                    row.Item("value") = argValue
                End If
            Next

            ds.AcceptChanges()

            Return ds

        Catch ex As Exception
            Return ds
        End Try

    End Function

    ''' <summary>
    ''' Copies ten header properties into the rows with the matching keys. Keys the form definition
    ''' lacks are simply skipped, and nothing is changed when no header is set.
    ''' </summary>
    Private Function LoadFormHeader(ByVal ds As DataSet) As DataSet

        Try

            If m_ReportHeader IsNot Nothing Then
                With m_ReportHeader
                    SetReportDSValue(ds, "projectid", .ProjectID)
                    SetReportDSValue(ds, "reportid", .ReportID)
                    SetReportDSValue(ds, "deviceid", .DeviceID)
                    SetReportDSValue(ds, "linkid", .LinkID)
                    SetReportDSValue(ds, "linkinfo", .LinkInfo)
                    SetReportDSValue(ds, "gpsinfo", .GPSInfo)
                    SetReportDSValue(ds, "formid", .FormID)
                    SetReportDSValue(ds, "latitude", .Latitude)
                    SetReportDSValue(ds, "longitude", .Longitude)

                    SetReportDSValue(ds, "lastupdated", .LastUpdated)

                End With
            End If

            ds.AcceptChanges()

            Return ds

        Catch ex As Exception
            Return ds
        End Try


    End Function

    ''' <summary>
    ''' Rebuilds the grid from local .goreport.xml files, taking insp_sent on the "sent" tab and
    ''' insp on the "unsent" tab. Only files whose formid equals the lower-cased active FormID are
    ''' listed. Each listed file becomes one row: LastUpdated, the file name in _Name, then one
    ''' string column per non-group field key. Errors go to the debug output and leave the grid as
    ''' it was.
    ''' </summary>
    Private Sub RefreshSentUnsentReports()

        Try

            Dim d As DataSet = New DataSet
            Dim ds As DataSet = New DataSet
            Dim dtd As DataTable
            Dim filename As String
            Dim filedir As String
            Dim filestring As String
            Dim files As String()
            Dim x As GoXMLHandler
            Dim dr As DataRow

            x = New GoXMLHandler

            If m_ActiveForm Is Nothing Then
                Exit Sub
            End If

            dtd = ds.Tables.Add()

            dtd.Columns.Add("LastUpdated", GetType(Date))
            dtd.Columns.Add("_Name", GetType(String))

            ' Both folders are created first so GetFiles finds an existing directory even on a
            ' first run.
            CreateFolder(CheckforSlash(g_RootWebIDPath) & "insp_sent")
            CreateFolder(CheckforSlash(g_RootWebIDPath) & "insp")

            If TabControl1.SelectedTab.Name = "sent" Then
                files = System.IO.Directory.GetFiles(CheckforSlash(g_RootWebIDPath) & "insp_sent")
            ElseIf TabControl1.SelectedTab.Name = "unsent" Then
                files = System.IO.Directory.GetFiles(CheckforSlash(g_RootWebIDPath) & "insp")
            End If

            For Each filename In files
                GetFileName(filename, filestring, filedir)
                If filestring.ToLower.EndsWith(".goreport.xml") Then
                    d = New DataSet
                    d.ReadXml(filename)
                    If d.Tables.Count <> 0 Then
                        Dim formS As String = x.GetXMLValue2(d.Tables(0), "formid")
                        If formS = m_ActiveForm.FormID.ToLower Then
                            dr = dtd.Rows.Add()
                            dr.Item(1) = filestring
                            dr.Item(0) = x.GetXMLValue2(d.Tables(0), "lastupdated")
                            ' Only two columns means no field columns yet, so the first matching
                            ' report's non-group keys decide the columns. A later report carrying
                            ' a key outside that set throws on dr.Item and ends the refresh in the
                            ' Catch.
                            If ds.Tables(0).Columns.Count = 2 Then
                                For Each drow1 As DataRow In d.Tables(0).Rows
                                    ' Column 2 is the field type. Group rows are headings without
                                    ' data, so they get no grid column.
                                    If drow1.Item(2).ToString.ToLower <> "group" Then
                                        ds.Tables(0).Columns.Add(drow1.Item(0), GetType(String))
                                    End If
                                Next
                            End If
                            For Each drow1 As DataRow In d.Tables(0).Rows
                                If drow1.Item(2).ToString.ToLower <> "group" Then
                                    dr.Item(drow1.Item(0)) = drow1.Item("value")
                                End If
                            Next
                        End If
                    End If
                End If
                d.Dispose()
                d = Nothing
            Next

            ' The source is dropped and the columns cleared so columns of a previously selected
            ' form do not carry over into the new table.
            DataGridView1.DataSource = Nothing
            DataGridView1.Columns.Clear()
            DataGridView1.Rows.Clear()
            DataGridView1.DataSource = ds.Tables(0)
            ' Sorting column 0 descending puts the newest reports first, since LastUpdated is a
            ' Date column.
            DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Descending)

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' Builds the same grid from the project's reports in the blob store. Managers see every
    ''' report; other users see only reports whose DeviceID matches this device, compared without
    ''' regard to case. _Name holds the ReportID, which butOpenReport_Click uses to fetch the report
    ''' again.
    ''' </summary>
    Private Sub RefreshSavedReports()

        Try

            Dim d As DataSet = New DataSet
            Dim ds As DataSet = New DataSet
            Dim dtd As DataTable
            Dim x As GoXMLHandler
            Dim dr As DataRow
            Dim ul As List(Of GoReportEntity)
            Dim formS As String
            Dim objR As GoReportEntity
            Dim ss As IO.StringReader
            Dim usersReports As Boolean
            x = New GoXMLHandler

            If m_ActiveForm Is Nothing Then
                Exit Sub
            End If

            dtd = ds.Tables.Add()

            dtd.Columns.Add("LastUpdated", GetType(Date))
            dtd.Columns.Add("_Name", GetType(String))

            ul = g_Blob.QueryGoReports(g_GoProject.GoProjectID)

            usersReports = False

            For Each objR In ul

                usersReports = False

                If g_IsManager Then
                    usersReports = True
                Else
                    If objR.DeviceID.ToLower = g_DeviceID.ToLower Then
                        usersReports = True
                    End If
                End If

                If objR.ReportXML <> "" And usersReports Then

                    ' Stored report XML is URI-escaped, so it is unescaped before parsing. Both
                    ' the download path in butOpenReport_Click and this one do so.
                    objR.ReportXML = Uri.UnescapeDataString(objR.ReportXML)

                    ss = New IO.StringReader(objR.ReportXML)
                    d = New DataSet
                    d.ReadXml(ss)
                    If d.Tables.Count <> 0 Then
                        formS = x.GetXMLValue2(d.Tables(0), "formid")
                        If formS = m_ActiveForm.FormID.ToLower Then
                            dr = dtd.Rows.Add()
                            dr.Item(1) = objR.ReportID
                            dr.Item(0) = x.GetXMLValue2(d.Tables(0), "lastupdated")
                            If ds.Tables(0).Columns.Count = 2 Then
                                For Each drow1 As DataRow In d.Tables(0).Rows
                                    If drow1.Item(2).ToString.ToLower <> "group" Then
                                        ds.Tables(0).Columns.Add(drow1.Item(0), GetType(String))
                                    End If
                                Next
                            End If
                            For Each drow1 As DataRow In d.Tables(0).Rows
                                If drow1.Item(2).ToString.ToLower <> "group" Then
                                    dr.Item(drow1.Item(0)) = drow1.Item("value")
                                End If
                            Next
                        End If
                    End If
                    d.Dispose()
                    d = Nothing
                End If


            Next

            DataGridView1.DataSource = Nothing
            DataGridView1.Columns.Clear()
            DataGridView1.Rows.Clear()
            DataGridView1.DataSource = ds.Tables(0)
            DataGridView1.Sort(DataGridView1.Columns(0), System.ComponentModel.ListSortDirection.Descending)


        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds TabControl2's pages from the report rows. The panel is first parented to the last
    ''' page, so removing the other pages does not take the panel with them. That page becomes the
    ''' "header" tab at index 0. Each "group" row then adds a tab keyed by column 0, titled by
    ''' column 1, with its row index as Tag. The first "header" row sets the header tab's Tag and
    ''' stops the scan.
    ''' </summary>
    Private Sub ReportCreateTabs(argDS As DataSet)

        Try
            Dim dr As DataTableReader
            Dim R As Integer = 0
            Dim TCount As Integer = 0

            dr = argDS.Tables(0).CreateDataReader
            R = 0
            TCount = 0

            TCount = TabControl2.TabPages.Count

            TableLayoutPanel1.Parent = TabControl2.TabPages(TCount - 1)
            TabControl2.TabPages(TCount - 1).Name = "header"
            TabControl2.TabPages(TCount - 1).Text = "Header"

            For I As Integer = 1 To (TCount - 1)
                TabControl2.TabPages.RemoveAt(0)
            Next

            TabControl2.Enabled = True
            TabControl2.Visible = True

            R = 0

            ' Example: a group at row 0, fields at rows 1-3, a group at row 4, fields at 5-6 and a
            ' header at row 7 give tabs Header (Tag 7), first group (Tag 0) and second group (Tag
            ' 4).
            While dr.Read
                Select Case dr.Item(2).ToString.ToLower
                    Case "group"
                        TabControl2.TabPages.Add(dr.Item(0), dr.Item(1))
                        TabControl2.TabPages.Item(dr.Item(0)).tag = R
                    Case "header"
                        TabControl2.TabPages.Item("header").Tag = R
                        Exit While
                End Select
                R += 1
            End While
            ' Index 1 is the first group tab, and selecting it raises
            ' TabControl2_SelectedIndexChanged, which lays out its fields. With no group rows,
            ' index 1 does not exist and the exception is swallowed.
            TabControl2.SelectedIndex = 1

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Starts a new report from the form's definition XML. It adds a "value" column, prefills each
    ''' row from the linked object, then lets a non-empty default in column 5 override that. Finally
    ''' it stamps the header rows and builds the tabs. m_ActiveDS is set before LoadFormHeader,
    ''' which works in place on the same data set.
    ''' </summary>
    Friend Sub FillForm(ByVal argF As GoPFormEntity)

        Try
            Dim ssFill As IO.StringReader
            ssFill = New IO.StringReader(argF.FormDefinition)
            Dim ds As DataSet

            ds = New DataSet
            ds.ReadXml(ssFill)

            ds.Tables(0).Columns.Add("value", GetType(String))

            For Each R As DataRow In ds.Tables(0).Rows
                Dim value As String = ""
                value = GetPrefillValue(R.Item(0))
                R.Item("value") = value
                Try
                    ' The inner Try skips the default for a row whose comparison, split or index
                    ' fails, and that row keeps its prefill value.
                    If Not R.Item(5) = "" Then
                        If R.Item(2).ToString.ToLower = "list" Then
                            Dim pos() As String = R.Item(3).ToString.Split(New Char() {","c})
                            ' For list rows the default is a 1-based position in the options, and
                            ' the text after ';' is stored. Example: options "A;Alpha,B;Beta" with
                            ' default "2" pick "B;Beta" and store "Beta". The combo then finds it
                            ' through its display text rather than its Value.
                            If pos.Length > Val(R.Item(5)) - 1.0 Then
                                value = pos(Val(R.Item(5)) - 1.0)
                                Dim pos1() As String = value.Split(New Char() {";"c})
                                R.Item("value") = pos1(1)
                            End If
                        Else
                            R.Item("value") = R.Item(5)
                        End If
                    End If
                Catch ex As Exception

                End Try

            Next

            ds.AcceptChanges()

            m_ActiveDS = ds
            ds = LoadFormHeader(ds)

            ReportCreateTabs(ds)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens a saved report: the file, read with its schema, becomes m_ActiveDS as is, without
    ''' prefill or header stamping. Its reportid and formid become the header's RowKey and FormID.
    ''' For MS4 forms an MCMBMPS table must supply 8 rows of 12 values. These fill indices 1..8 and
    ''' 1..12 of the grid array (index 0 is left empty), which goes into butMCMBMP.Tag.
    ''' </summary>
    Friend Sub FillFormwithSavedReport(ByVal argF As GoPFormEntity, ByVal argXMLFile As String)

        Try

            Dim dsa As DataSet
            dsa = New DataSet
            dsa.ReadXml(argXMLFile, XmlReadMode.ReadSchema)
            m_ActiveDS = dsa

            Dim x As New GoXMLHandler
            m_ReportHeader.RowKey = x.GetXMLValue2(dsa.Tables(0), "reportid")
            m_ReportHeader.FormID = x.GetXMLValue2(dsa.Tables(0), "formid")

            Dim dr2 As DataTableReader = dsa.Tables(0).CreateDataReader
            Dim mValue(,) As Integer

            ' Fill MCM/BMP Table
            If m_isMS4Form Then
                mValue = New Integer(8, 12) {}
                For Each t As DataTable In dsa.Tables
                    If t.TableName.ToUpper = "MCMBMPS" Then
                        Dim dr As DataTableReader = t.CreateDataReader
                        For R As Integer = 1 To 8
                            dr.Read()
                            For I = 1 To 12
                                mValue(R, I) = Val(dr.Item(I - 1))
                            Next
                        Next
                        butMCMBMP.Tag = mValue
                        butMCMBMP.Image = My.Resources.wizardon
                        butMCMBMP.Enabled = True
                    End If
                Next
            End If

            ReportCreateTabs(dsa)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns the form to its browse state: list and grid enabled, save, media and print buttons
    ''' off, and sending allowed only on the unsent tab. Managers and MS4 forms get the Saved
    ''' Reports tab added back when fewer than three tabs exist. It then trims TabControl2 to a
    ''' single header page and empties the field panel.
    ''' </summary>
    Friend Sub ClearForm()

        TabControl1.Enabled = True
        DataGridView1.Enabled = True
        SplitContainer1.Panel2Collapsed = ViewForm
        butSave.Enabled = False
        butLinkedMedia.Enabled = False
        butPrint.Enabled = False
        If TabControl1.SelectedTab.Name = "unsent" Then
            butSendReport.Enabled = True
        Else
            butSendReport.Enabled = False
        End If
        If g_IsManager Then
            If TabControl1.TabPages.Count < 3 Then
                TabControl1.TabPages.Add("saved", "Saved Reports")
            End If
        End If
        If m_isMS4Form Then
            If TabControl1.TabPages.Count < 3 Then
                TabControl1.TabPages.Add("saved", "Saved Reports")
            End If
            butMCMBMP.Visible = True
            butMCMBMP.Enabled = False
            butMCMBMP.Image = My.Resources.wizardoff
        End If
        butNewReport.Enabled = True

        Dim j As Integer = 0
        Dim count As Integer = 0
        ' Clearing the Tag stops the next tab change from writing the old panel's values into
        ' whatever report is loaded next.
        TabControl2.Tag = Nothing
        TabControl2.Enabled = False
        TabControl2.Visible = False
        ' Lets the hidden tab control repaint before its pages are removed.
        Application.DoEvents()

        count = TabControl2.TabPages.Count
        TableLayoutPanel1.Parent = TabControl2.TabPages(count - 1)
        TabControl2.TabPages(count - 1).Name = "header"
        TabControl2.TabPages(count - 1).Text = "Header"
        For I As Integer = 1 To (count - 1)
            TabControl2.TabPages.RemoveAt(0)
        Next

        ' The panel is hidden while its controls and rows are cleared, then shown empty.
        With TableLayoutPanel1
            .Visible = False
            .Controls.Clear()
            .RowCount = 0
            .Visible = True
        End With

    End Sub

    ''' <summary>
    ''' Entry point for opening a report file from outside this form. It reloads the forms,
    ''' optionally for another project, and selects the one whose name matches regardless of case;
    ''' the last match wins. That selection clears the form and sets m_isMS4Form. After a second
    ''' clear the list and grid are locked and the file is opened into the editor.
    ''' </summary>
    Friend Sub OpenExistingReport(ByVal argFM As GoPFormEntity, ByVal argXMLFile As String, Optional ByVal CustomProject As String = "")

        m_CustomProject = CustomProject
        Try

            ComboBox1.Items.Clear()
            Me.GetForms()
            For Each f As Object In ComboBox1.Items
                If f.formname.tolower = argFM.FormName.ToLower Then
                    ComboBox1.SelectedItem = f
                End If
            Next

            Me.ClearForm()
            butPrint.Enabled = True
            TabControl1.Enabled = False
            DataGridView1.Enabled = False
            SplitContainer1.Panel2Collapsed = True

            If m_isMS4Form Then
                butMCMBMP.Enabled = True
                butSave.Enabled = True
                butMCMBMP.Tag = Nothing
                butMCMBMP.Image = My.Resources.wizardoff
            End If

            Me.OpenReport(argXMLFile)
            TabControl2.Visible = True
            ' Calls the tab handler directly so the selected tab's fields are laid out and
            ' TabControl2.Tag is set even if selecting the tab raised no event.
            TabControl2_SelectedIndexChanged(TabControl2, New EventArgs)
            TableLayoutPanel1.Visible = True

        Catch ex As Exception
            MsgBox("Error Open Existing Report " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the form list each time the drop-down opens. Items are cleared first because
    ''' GetForms only appends.
    ''' </summary>
    Private Sub ComboBox1_DropDown(sender As Object, e As EventArgs) Handles ComboBox1.DropDown
        Me.Cursor = Cursors.WaitCursor
        Try
            ComboBox1.Items.Clear()
            GetForms()
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Makes the selected form the active one, clears the editor, recomputes m_isMS4Form, and
    ''' refreshes the list for whichever report tab is showing.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged


        If Not ComboBox1.SelectedItem Is Nothing Then
            Dim gPF As GoPFormEntity
            ClearForm()
            gPF = CType(ComboBox1.SelectedItem, GoPFormEntity)
            m_ActiveForm = gPF

            m_isMS4Form = False
            If g_GoProject.MapSyncType.ToLower = "ms4" Then
                m_isMS4Form = True

                Select Case gPF.FormName.ToLower
                    ' These names share an empty branch, so m_isMS4Form stays True for them. Every
                    ' other name resets it.
                    Case "activity template",
                        "direct mail template",
                        "educational programs",
                        "employee training",
                        "media relations template",
                        "special events",
                        "special events template"

                    Case Else
                        m_isMS4Form = False
                End Select
                butMCMBMP.Visible = True
                butMCMBMP.Enabled = False

            End If

            Select Case TabControl1.SelectedTab.Name
                Case "sent"
                    butSendReport.Enabled = False
                    RefreshSentUnsentReports()
                Case "unsent"
                    butSendReport.Enabled = True
                    RefreshSentUnsentReports()
                Case "saved"
                    butSendReport.Enabled = False
                    DataGridView1.DataSource = Nothing
                    DataGridView1.Rows.Clear()
                    DataGridView1.Columns.Clear()
                    RefreshSavedReports()
            End Select


        End If

    End Sub

    ''' <summary>
    ''' Writes the visible panel back into m_ActiveDS. Panel row i is data row argStartRow + i,
    ''' whose key picks the row to set. A combo saves its selected item's Value, or the typed text
    ''' when nothing is selected. A date picker saves Value.ToString in the current culture, which
    ''' CDate reads back in AddtoForm. Example: tab Tag 4 with three panel rows updates data rows 4,
    ''' 5 and 6.
    ''' </summary>
    Private Sub UpdateReportDS(ByVal argStartRow As Integer)

        Try
            Dim i As Integer = 0
            Dim field As String
            With TableLayoutPanel1
                For i = 0 To .RowCount - 1
                    field = m_ActiveDS.Tables(0).Rows(i + argStartRow).Item("key")
                    Dim ctrl As Control = .GetControlFromPosition(1, i)
                    If TypeOf ctrl Is TextBox Then
                        SetReportDSValue(m_ActiveDS, field, ctrl.Text)
                    End If
                    If TypeOf ctrl Is ComboBox Then
                        Dim combo As ComboBox = CType(ctrl, ComboBox)
                        Dim cv As cValue = combo.SelectedItem
                        If cv IsNot Nothing Then
                            SetReportDSValue(m_ActiveDS, field, cv.Value)
                        Else
                            SetReportDSValue(m_ActiveDS, field, combo.Text)
                        End If

                    End If
                    If TypeOf ctrl Is DateTimePicker Then
                        Dim dt As DateTimePicker = CType(ctrl, DateTimePicker)
                        Me.SetReportDSValue(m_ActiveDS, field, dt.Value.ToString)
                    End If
                Next
            End With

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The steps run in order: flush the visible tab using its Tag, stamp lastupdated with the
    ''' current UTC time, rebuild the MCMBMPS table for MS4 forms, then send or store the report.
    ''' The report-saved event comes next, then a list refresh unless in view mode. ClearForm runs
    ''' last.
    ''' </summary>
    Private Sub SaveReport()

        Try

            UpdateReportDS(TabControl2.SelectedTab.Tag)
            Me.SetReportDSValue(m_ActiveDS, "lastupdated", Date.Now.ToUniversalTime.ToString)
            ' Save MCM/BMP tables
            If m_isMS4Form Then
                Dim MCMBMPs(,) As Integer = New Integer(8, 12) {}
                MCMBMPs = butMCMBMP.Tag
                If MCMBMPs IsNot Nothing Then
                    Dim MCMBMPTable As DataTable = Nothing

                    ' After the loop the variable holds either the matching table or the last
                    ' table, so the name check below separates the two cases.
                    For Each MCMBMPTable In m_ActiveDS.Tables
                        If MCMBMPTable.TableName.ToLower = "mcmbmps" Then
                            Exit For
                        End If
                    Next

                    If MCMBMPTable.TableName.ToLower <> "mcmbmps" Then
                        MCMBMPTable = Nothing
                    End If
                    If MCMBMPTable Is Nothing Then
                        MCMBMPTable = m_ActiveDS.Tables.Add("MCMBMPS")
                        ' A new table gets twelve string columns, F1 to F12. An existing one is
                        ' emptied so its rows are fully replaced.
                        For I As Integer = 1 To 12
                            MCMBMPTable.Columns.Add("F" & Format(I, ""), GetType(String))
                        Next
                    Else
                        MCMBMPTable.Rows.Clear()
                    End If

                    Dim dr As DataRow

                    ' Grid rows 1 to 8 become table rows, with array column i stored in table
                    ' column i - 1. The array's index 0 is never written.
                    For M As Integer = 1 To 8
                        dr = MCMBMPTable.Rows.Add()
                        For i = 1 To 12
                            dr.Item(i - 1) = MCMBMPs(M, i)
                        Next
                    Next
                End If
            End If

            Dim fileName As String
            ' While connected, a report is written to insp, the unsent folder, only when
            ' SendReport fails. Offline it is always written there. The schema is included so
            ' FillFormwithSavedReport can read the column types back.
            If g_Blob.IsConnected Then
                If Not SendReport(m_ActiveDS) Then
                    fileName = CheckforSlash(g_RootWebIDPath) & "insp" & "\" & m_ReportHeader.ReportID & ".goreport.xml"
                    m_ActiveDS.WriteXml(fileName, XmlWriteMode.WriteSchema)
                End If
            Else
                fileName = CheckforSlash(g_RootWebIDPath) & "insp" & "\" & m_ReportHeader.ReportID & ".goreport.xml"
                m_ActiveDS.WriteXml(fileName, XmlWriteMode.WriteSchema)
            End If

            RaiseEvent ReportSaved(m_ActiveDS)

            If Not m_ViewForm Then
                Select Case TabControl1.SelectedTab.Name
                    Case "sent"
                        butSendReport.Enabled = False
                        RefreshSentUnsentReports()
                    Case "unsent"
                        butSendReport.Enabled = True
                        RefreshSentUnsentReports()
                    Case "saved"
                        butSendReport.Enabled = False
                        DataGridView1.DataSource = Nothing
                        DataGridView1.Rows.Clear()
                        DataGridView1.Columns.Clear()
                        RefreshSavedReports()
                End Select
            End If

            ClearForm()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub ScriptReportCreation()

    End Sub
    Private Sub butSave_Click(sender As Object, e As EventArgs) Handles butSave.Click

        SaveReport()

    End Sub

    ''' <summary>
    ''' Starts a new report for the selected form after clearing the editor. Each call gives the
    ''' header a new GUID RowKey; an existing header keeps its link and GPS fields. FillForm then
    ''' builds the data set and tabs.
    ''' </summary>
    Private Sub NewReport()

        Try

            If Not ComboBox1.SelectedItem Is Nothing Then
                Dim gPF As GoPFormEntity
                ClearForm()
                gPF = CType(ComboBox1.SelectedItem, GoPFormEntity)
                m_ActiveForm = gPF

                If m_ReportHeader Is Nothing Then
                    m_ReportHeader = New GoReportHeaderEntity
                    With m_ReportHeader
                        .RowKey = System.Guid.NewGuid.ToString
                        .PartitionKey = g_GoProject.GoProjectID
                        .LinkID = ""
                        .LinkInfo = ""
                        .GPSInfo = ""
                        .Latitude = "0"
                        .Longitude = "0"
                        .LastUpdated = ""
                        .FormID = gPF.FormID
                        .DeviceID = g_DeviceID
                    End With
                Else
                    With m_ReportHeader
                        .RowKey = System.Guid.NewGuid.ToString
                        .PartitionKey = g_GoProject.GoProjectID
                        .FormID = gPF.FormID
                        .DeviceID = g_DeviceID
                    End With
                End If


                FillForm(gPF)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets up the header the same way as NewReport, then loads the file, which replaces RowKey and
    ''' FormID with the file's values. The form must already be selected in ComboBox1, or nothing
    ''' happens.
    ''' </summary>
    Private Sub OpenReport(ByVal argXMLFile As String)

        Try

            If Not ComboBox1.SelectedItem Is Nothing Then
                Dim gPF As GoPFormEntity
                gPF = CType(ComboBox1.SelectedItem, GoPFormEntity)
                m_ActiveForm = gPF

                If m_ReportHeader Is Nothing Then
                    m_ReportHeader = New GoReportHeaderEntity
                    With m_ReportHeader
                        .RowKey = System.Guid.NewGuid.ToString
                        .PartitionKey = g_GoProject.GoProjectID
                        .LinkID = ""
                        .LinkInfo = ""
                        .GPSInfo = ""
                        .Latitude = "0"
                        .Longitude = "0"
                        .LastUpdated = ""
                        .FormID = gPF.FormID
                        .DeviceID = g_DeviceID
                    End With
                Else
                    With m_ReportHeader
                        .RowKey = System.Guid.NewGuid.ToString
                        .PartitionKey = g_GoProject.GoProjectID
                        .FormID = gPF.FormID
                        .DeviceID = g_DeviceID
                    End With
                End If

                FillFormwithSavedReport(gPF, argXMLFile)

                butNewReport.Enabled = False
                butSave.Enabled = True
                butLinkedMedia.Enabled = True
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Once a report is started, saving is allowed while linked media and a second new report are
    ''' not, and the list panel is collapsed.
    ''' </summary>
    Private Sub butNewReport_Click(sender As Object, e As EventArgs) Handles butNewReport.Click

        NewReport()
        butSave.Enabled = True
        butLinkedMedia.Enabled = False
        SplitContainer1.Panel2Collapsed = True
        butNewReport.Enabled = False
    End Sub

    Private Function FillReportObject(ByVal argDS As DataSet, argRep As GoReportEntity) As GoReportEntity

        Try
            With argRep
                Dim dr As DataRow
                Dim key As String
                For Each dr In argDS.Tables(0).Rows
                    key = dr.Item("key").ToString.ToLower
                    Select Case key
                        Case "col1"
                        Case "col2"
                        Case "col3"
                        Case "col4"
                        Case "col5"
                        Case "col6"
                        Case "col7"
                        Case "col8"
                        Case "col9"
                        Case "col10"
                        Case "col11"
                        Case "col12"
                        Case "col13"
                        Case "col14"
                        Case "col15"
                        Case "col16"
                        Case "col17"
                        Case "col18"
                        Case "col19"
                        Case "col20"
                    End Select
                Next
            End With
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Sends every report in the grid, which is the unsent list of the active form. Each insp file
    ''' named in column 1 is looked up in the blob store by its reportid and created there if
    ''' missing. Its link, device, form and flattened XML are then stored. After a successful update
    ''' the file is copied to insp_sent and deleted from insp; a failed delete leaves it in both
    ''' folders. An exception stops the remaining rows and is shown to the user.
    ''' </summary>
    Private Sub SendReports()

        Try

            Dim srcPath As String
            Dim tgtPath As String
            Dim file1 As String
            Dim ds As DataSet
            Dim estr As String

            Dim rList As IEnumerable(Of Object)
            Dim objR As GoReportEntity

            Dim blnnew As Boolean

            blnnew = False

            CreateFolder(CheckforSlash(g_RootWebIDPath) & "insp_sent")

            For Each row As DataGridViewRow In DataGridView1.Rows

                srcPath = CheckforSlash(g_RootWebIDPath) & "insp\" & row.Cells(1).Value
                tgtPath = CheckforSlash(g_RootWebIDPath) & "insp_sent\" & row.Cells(1).Value

                ds = New DataSet
                ds.ReadXml(srcPath, XmlReadMode.ReadSchema)

                rList = From m In ds.Tables(0).Rows Where m(0).ToString.ToLower = "reportid"
                objR = g_Blob.QueryGoReport(g_GoProject.GoProjectID(), rList(0).Item("value").ToString)

                If objR Is Nothing Then
                    If g_Blob.AddGoReport(g_GoProject.GoProjectID(), rList(0).Item("value").ToString) Then
                        objR = g_Blob.QueryGoReport(g_GoProject.GoProjectID(), rList(0).Item("value").ToString)
                        rList = From m In ds.Tables(0).Rows Where m(0).ToString.ToLower = "linkid"
                        objR.LinkID = rList(0).Item("value")
                        objR.DeviceID = g_DeviceID
                        objR.FormID = m_ActiveForm.FormID
                        estr = ds.GetXml
                        ' Tabs and line breaks are stripped from the whole XML string, including
                        ' any inside field values.
                        estr = estr.Replace(vbTab, "")
                        estr = estr.Replace(vbLf, "")
                        estr = estr.Replace(vbCr, "")
                        objR.ReportXML = estr

                        If g_Blob.UpdateGoReport(objR) Then

                            Try
                                IO.File.Copy(srcPath, tgtPath, True)
                                Try
                                    IO.File.Delete(srcPath)
                                Catch ex1 As Exception

                                End Try
                            Catch ex As Exception

                            End Try

                        End If
                    End If
                Else
                    rList = From m In ds.Tables(0).Rows Where m(0).ToString.ToLower = "linkid"
                    objR.LinkID = rList(0).Item("value")
                    objR.DeviceID = g_DeviceID
                    objR.FormID = m_ActiveForm.FormID
                    file1 = ds.GetXml
                    file1 = file1.Replace(vbTab, "")
                    file1 = file1.Replace(vbLf, "")
                    file1 = file1.Replace(vbCr, "")
                    objR.ReportXML = file1

                    If g_Blob.UpdateGoReport(objR) Then

                        Try
                            IO.File.Copy(srcPath, tgtPath, True)
                            Try
                                IO.File.Delete(srcPath)
                            Catch ex1 As Exception

                            End Try
                        Catch ex As Exception

                        End Try

                    End If
                End If
            Next

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
            MsgBox("Error on send: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sends a single data set in the same way as SendReports. It returns True only when the blob
    ''' update succeeds and a copy is written to INSP_Sent under the report's ID. It returns False
    ''' when there is no data set or when adding, updating or writing fails. Unlike SendReports, a
    ''' DBNull linkid is stored as "".
    ''' </summary>
    Private Function SendReport(ByVal argDS As DataSet) As Boolean

        Dim file2 As String
        Dim ds As DataSet
        Dim estr As String

        Dim rList As IEnumerable(Of Object)
        Dim objR As GoReportEntity


        Dim blnnew As Boolean

        Try

            blnnew = False

            CreateFolder(CheckforSlash(g_RootWebIDPath) & "insp_sent")
            If argDS IsNot Nothing Then

                ds = argDS

                rList = From m In ds.Tables(0).Rows Where m(0).ToString.ToLower = "reportid"
                objR = g_Blob.QueryGoReport(g_GoProject.GoProjectID(), rList(0).Item("value").ToString)

                If objR Is Nothing Then
                    If g_Blob.AddGoReport(g_GoProject.GoProjectID(), rList(0).Item("value").ToString) Then
                        objR = g_Blob.QueryGoReport(g_GoProject.GoProjectID(), rList(0).Item("value").ToString)
                        rList = From m In ds.Tables(0).Rows Where m(0).ToString.ToLower = "linkid"
                        objR.LinkID = rList(0).Item("value")
                        objR.DeviceID = g_DeviceID
                        objR.FormID = m_ActiveForm.FormID
                        estr = ds.GetXml
                        estr = estr.Replace(vbTab, "")
                        estr = estr.Replace(vbLf, "")
                        estr = estr.Replace(vbCr, "")
                        objR.ReportXML = estr

                        If g_Blob.UpdateGoReport(objR) Then
                            Try
                                ds.WriteXml(CheckforSlash(g_RootWebIDPath) & "INSP_Sent" & "\" & objR.ReportID & ".goreport.xml", XmlWriteMode.WriteSchema)
                                Return True
                            Catch ex As Exception

                            End Try

                        End If
                    End If
                Else

                    rList = From m In ds.Tables(0).Rows Where m(0).ToString.ToLower = "linkid"
                    If Not IsDBNull(rList(0).Item("value")) Then
                        objR.LinkID = rList(0).Item("value")
                    Else
                        objR.LinkID = ""
                    End If

                    objR.DeviceID = g_DeviceID
                    objR.FormID = m_ActiveForm.FormID
                    file2 = ds.GetXml
                    file2 = file2.Replace(vbTab, "")
                    file2 = file2.Replace(vbLf, "")
                    file2 = file2.Replace(vbCr, "")
                    objR.ReportXML = file2

                    If g_Blob.UpdateGoReport(objR) Then

                        Try
                            ds.WriteXml(CheckforSlash(g_RootWebIDPath) & "INSP_Sent" & "\" & objR.ReportID & ".goreport.xml", XmlWriteMode.WriteSchema)
                            Return True
                        Catch ex As Exception

                        End Try
                    End If
                End If

            End If

            Return False

        Catch ex As Exception
            Debug.WriteLine(ex.Message)
            MsgBox("Error on send: " & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The editor is cleared before sending so the refreshed unsent list shows only what remains
    ''' unsent.
    ''' </summary>
    Private Sub butSendReport_Click(sender As Object, e As EventArgs) Handles butSendReport.Click

        Try

            ClearForm()
            SendReports()
            RefreshSentUnsentReports()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens the grid's current row in the editor. Sent and unsent rows name local files. Saved
    ''' rows hold a ReportID, so that report is fetched from the blob store, unescaped, written to
    ''' the reports folder and opened from there. For MS4 forms on the saved tab, the MCM/BMP wizard
    ''' and saving are enabled. With no current cell, the exception is swallowed and the editor
    ''' stays cleared.
    ''' </summary>
    Private Sub butOpenReport_Click(sender As Object, e As EventArgs) Handles butOpenReport.Click

        Try
            Dim fileName As String
            Dim row As DataGridViewRow
            Dim objR As GoReportEntity
            Dim ds As DataSet
            Dim ss As IO.StringReader


            ClearForm()
            TabControl1.Enabled = False
            DataGridView1.Enabled = False
            SplitContainer1.Panel2Collapsed = True

            If m_isMS4Form Then
                If TabControl1.SelectedTab.Name = "saved" Then
                    butMCMBMP.Enabled = True
                    butSave.Enabled = True
                    butMCMBMP.Tag = Nothing
                    butMCMBMP.Image = My.Resources.wizardoff
                End If
            End If

            row = DataGridView1.Rows(DataGridView1.CurrentCell.RowIndex)
            If TabControl1.SelectedTab.Name = "sent" Then
                fileName = CheckforSlash(g_RootWebIDPath) & "insp_sent" & "\" & row.Cells(1).Value
                OpenReport(fileName)
            ElseIf TabControl1.SelectedTab.Name = "unsent" Then
                fileName = CheckforSlash(g_RootWebIDPath) & "insp" & "\" & row.Cells(1).Value
                OpenReport(fileName)
            Else
                CreateFolder(CheckforSlash(g_RootWebIDPath) & "reports")
                objR = g_Blob.QueryGoReport(g_GoProject.GoProjectID(), row.Cells(1).Value)
                ds = New DataSet
                objR.ReportXML = Uri.UnescapeDataString(objR.ReportXML)
                ss = New IO.StringReader(objR.ReportXML)
                ds.ReadXml(ss)
                ds.WriteXml(CheckforSlash(g_RootWebIDPath) & "reports" & "\" & row.Cells(1).Value & ".goreport.xml", XmlWriteMode.WriteSchema)
                fileName = CheckforSlash(g_RootWebIDPath) & "reports" & "\" & row.Cells(1).Value & ".goreport.xml"
                OpenReport(fileName)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub butClear_Click(sender As Object, e As EventArgs) Handles butClear.Click
        ClearForm()
    End Sub

    Private Sub butGetGPS_Click(sender As Object, e As EventArgs) Handles butGetGPS.Click

    End Sub

    ''' <summary>
    ''' The Saved Reports tab is removed here; ClearForm adds it back for managers and MS4 forms.
    ''' The folder names differ from later uses only in case, which Windows paths ignore. The media
    ''' form is parked off-screen because only its panel is ever shown.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        butBack.Visible = False
        butMCMBMP.Visible = False

        TabControl1.TabPages.RemoveByKey("saved")

        Try
            CreateFolder(CheckforSlash(g_RootWebIDPath) & "INSP")
            CreateFolder(CheckforSlash(g_RootWebIDPath) & "INSP_Sent")
            CreateFolder(CheckforSlash(g_RootWebIDPath) & "Reports")
        Catch ex As Exception

        End Try
        m_Media.ShowInTaskbar = False
        m_Media.Left = -10000

    End Sub

    ''' <summary>
    ''' A single grid is moved into whichever report tab is selected, then filled for that tab.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            DataGridView1.Parent = TabControl1.SelectedTab
            DataGridView1.Dock = DockStyle.Fill
            Select Case TabControl1.SelectedTab.Name
                Case "sent"
                    butSendReport.Enabled = False
                    RefreshSentUnsentReports()
                Case "unsent"
                    butSendReport.Enabled = True
                    RefreshSentUnsentReports()
                Case "saved"
                    butSendReport.Enabled = False
                    DataGridView1.DataSource = Nothing
                    DataGridView1.Rows.Clear()
                    RefreshSavedReports()
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub butMCMBMP_Click(sender As Object, e As EventArgs) Handles butMCMBMP.Click

    End Sub

    ''' <summary>
    ''' In edit mode, the previous tab's panel is saved first, using the start row kept in
    ''' TabControl2.Tag. The panel is then rebuilt from the new tab's start row. That row's label
    ''' comes first, and rows follow until the next group. Header rows are shown, labelled by their
    ''' key, only on the header tab; elsewhere a header row ends the tab. List rows become option
    ''' combos. This must run after m_ActiveDS is loaded, since it reads from it directly.
    ''' </summary>
    Private Sub TabControl2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl2.SelectedIndexChanged

        Try

            If m_IsPreview Then
                RaiseEvent ReportTabIndexChanged(TabControl2.SelectedIndex, TabControl2.SelectedTab.Tag)
            Else
                If TabControl2.Tag IsNot Nothing Then
                    UpdateReportDS(TabControl2.Tag)
                End If

                Dim c As Integer
                Dim t As Integer = TabControl2.SelectedIndex
                Dim r As Integer = TabControl2.SelectedTab.Tag

                TabControl2.Tag = r

                Dim ds As DataSet = m_ActiveDS
                Dim dt As DataTable = ds.Tables(0)

                TableLayoutPanel1.Parent = TabControl2.SelectedTab
                With TableLayoutPanel1
                    .Visible = False
                    .Controls.Clear()
                    .RowCount = 0
                    .Visible = True
                End With

                TableLayoutPanel1.Visible = False
                Dim row As Object

                c = dt.Rows.Count
                Dim Rows As Integer = 0


                For Each row In dt.Rows()
                    ' DBNull options are replaced with "" in m_ActiveDS itself, so AddtoForm's
                    ' string checks on the options work.
                    If IsDBNull(row(3)) Then
                        row(3) = ""
                    End If
                    If Rows = r Then
                        If row(2).ToString.ToLower = "list" Then
                            AddtoForm(row(1), "text", row(3), row("value"), "")
                        Else
                            AddtoForm(row(1), row(2), row(3), row("value"), "")
                        End If

                    ElseIf Rows > r Then
                        Select Case row(2).ToString.ToLower
                            Case "group"
                                Exit For
                            Case "header"
                                If t = 0 Then
                                    If row(2).ToString.ToLower = "list" Then
                                        AddtoForm(row(0), "text", row(3), row("value"), "")
                                    Else
                                        AddtoForm(row(0), row(2), row(3), row("value"), "")
                                    End If
                                Else
                                    Exit For
                                End If
                            Case Else
                                If row(2).ToString.ToLower = "list" Then
                                    AddtoForm(row(1), "text", row(3), row("value"), "")
                                Else
                                    AddtoForm(row(1), row(2), row(3), row("value"), "")
                                End If
                        End Select
                    End If
                    Rows += 1
                Next
                ' Wait 200 MS
                Dim sw3 As New Stopwatch
                sw3.Start()
                Do While sw3.ElapsedMilliseconds < 200
                Loop
                sw3.Stop()

                TableLayoutPanel1.Visible = True
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub butScript_Click(sender As Object, e As EventArgs) Handles butScript.Click
        ScriptReportCreation()
    End Sub

    Private Sub butBack_Click(sender As Object, e As EventArgs) Handles butBack.Click

        ClearForm()
        RaiseEvent BackButtonClicked()

    End Sub

    ''' <summary>
    ''' Shows linked media in place of the editor by moving the media form's Panel1 into panLayout.
    ''' With no LinkID, media are listed by report ID. Otherwise the map and report IDs are given to
    ''' the media form and its CheckIDS result picks the media.
    ''' </summary>
    Private Sub butLinkedMedia_Click(sender As Object, e As EventArgs) Handles butLinkedMedia.Click

        ToolStrip1.Visible = False
        TabControl2.Visible = False
        ComboBox1.Enabled = False

        m_Media.Panel1.Parent = panLayout
        m_Media.butBack.Visible = True
        m_Media.Hide()
        If m_ReportHeader.LinkID = "" Then
            m_Media.GetMediaFiles(m_ReportHeader.ReportID)
        Else
            m_Media.MapMuidg = m_ReportHeader.LinkID
            m_Media.ReportMuidg = m_ReportHeader.ReportID
            m_Media.IdisMap = False
            m_Media.GetMediaFiles(m_Media.CheckIDS())
        End If


    End Sub

    ''' <summary>
    ''' Returns the borrowed panel to the media form and restores the controls hidden when the media
    ''' were shown.
    ''' </summary>
    Private Sub m_Media_BackButtonClicked() Handles m_Media.BackButtonClicked

        m_Media.Panel1.Parent = m_Media
        ToolStrip1.Visible = True
        TabControl2.Visible = True
        ComboBox1.Enabled = True

    End Sub

    ''' <summary>
    ''' Panel1 is moved into panLayout before the media form is closed and disposed, so it is no
    ''' longer one of that form's controls at that point.
    ''' </summary>
    Private Sub frmReport_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If m_Media IsNot Nothing Then
            m_Media.Panel1.Parent = panLayout
            m_Media.Close()
            m_Media.Dispose()
            m_Media = Nothing

        End If

    End Sub

    Private Sub butPrint_Click(sender As Object, e As EventArgs) Handles butPrint.Click

    End Sub

    Private Sub frmReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
