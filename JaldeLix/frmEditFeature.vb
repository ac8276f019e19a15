Imports System.Data.Odbc

''' <summary>
''' Edits one database row through a form built at run time. LoadDataGridRow (keyed by muid_g) or
''' LoadDataGridRowLINKID (keyed by linkid) reads the row over ODBC into m_Ds and calls AddtoForm
''' for each column. AddtoForm puts a read-only box holding the column name in panel column 0 and an
''' editor in column 1, and the picker buttons feed OptionButtonClick. tlClose_Click copies the
''' editors back, saves through UpdateRelateODBC or UpdateRelateODBCLINKID, then writes the values
''' into the caller's grid row m_DGR. The panel row index and the column-0 name are the only link
''' between a control and its column, so a Load call must come first.
''' </summary>
Public Class frmEditFeature

    ''' <summary>
    ''' Exposed through SaveGrid; within this form it is only ever set to False, by tlCancel_Click.
    ''' </summary>
    Dim m_SaveGrid As Boolean = False
    ''' <summary>
    ''' Holds the result of the Load query. Row 0 is the row being edited, read by tlClose_Click,
    ''' both save routines and tlDelete_Click; a key matching several rows still edits only the
    ''' first.
    ''' </summary>
    Dim m_Ds As DataSet = Nothing
    Dim m_DsSchema As DataSet = Nothing
    ''' <summary>
    ''' The caller's grid row. Its "linkid", "muid_g" and optional "editselect" cells drive the
    ''' load, and its cells receive the edited values when the form closes.
    ''' </summary>
    Dim m_DGR As DataGridViewRow
    ''' <summary>
    ''' Becomes True only after the soft-delete UPDATE reports success, so the caller can tell a
    ''' delete from a plain close.
    ''' </summary>
    Dim m_flagDeleted As Boolean = False
    ''' <summary>
    ''' Row index into the "gslayer" table that butPrint_Click prints when no relate row is set; it
    ''' stays 0 unless assigned elsewhere.
    ''' </summary>
    Dim m_Row As Integer
    ''' <summary>
    ''' Connection string kept by the Load methods. The save routines reopen the row with it;
    ''' EditODBCOptions uses it when m_RelateRow is Nothing.
    ''' </summary>
    Dim m_CS As String
    ''' <summary>
    ''' Table or view name kept by the Load methods. It is reused for the save queries, the delete
    ''' UPDATE and the layer name passed to ClearLayer.
    ''' </summary>
    Dim m_Table As String
    ''' <summary>
    ''' When m_RelateRow is set, its CS replaces m_CS for field options. The save routines also use
    ''' it whenever a typed combo value is appended to a field's option list.
    ''' </summary>
    Dim m_Relate As GsRelate
    ''' <summary>
    ''' Switches EditODBCOptions to m_Relate.CS and makes butPrint_Click print this row instead of
    ''' the "gslayer" row.
    ''' </summary>
    Dim m_RelateRow As DataRow = Nothing

    ''' <summary>
    ''' Inspection frequency handed to frmSetInspDate for "&lt;next_insp&gt;" fields; an empty
    ''' string is passed as is.
    ''' </summary>
    Dim m_inspFreq As String = ""
    Dim m_IsODBCSource As Boolean = False

    ''' <summary>
    ''' Filled from the row's "ylat" and "xlong" columns. If either read fails the earlier value (0
    ''' by default) remains, and that is what the address picker receives.
    ''' </summary>
    Dim m_Latitude As Double = 0
    Dim m_Longitude As Double = 0
    ''' <summary>
    ''' Optional grid-column mapping entries of the form "GridColumn:col1,col2", used only in
    ''' tlClose_Click when copying values back to m_DGR.
    ''' </summary>
    Dim m_INILookUp() As String = Nothing

    ''' <summary>
    ''' When True, tlClose_Click saves by linkid (UpdateRelateODBCLINKID) and tlDelete_Click keys
    ''' its UPDATE on linkid instead of muid_g.
    ''' </summary>
    Friend IsDalneRexCloudHistory As Boolean = False
    ''' <summary>
    ''' When True, a muid_g save adds a history-tracking record for tables whose name does not
    ''' contain "inspection".
    ''' </summary>
    Friend IsDalneRexCloudTracking As Boolean = False

    ''' <summary>
    ''' Read by the caller after the form closes, to decide whether to drop the grid row.
    ''' </summary>
    Friend ReadOnly Property FlagDeleted() As Boolean
        Get
            Return m_flagDeleted
        End Get

    End Property
    ''' <summary>
    ''' Lets the caller preset or read the save flag; tlCancel_Click forces it to False.
    ''' </summary>
    Friend Property SaveGrid() As Boolean
        Get
            Return m_SaveGrid
        End Get
        Set(ByVal Value As Boolean)
            m_SaveGrid = Value
        End Set
    End Property
    ''' <summary>
    ''' Resets the field panel before a rebuild. RowCount must return to 0 because AddtoForm appends
    ''' each field at RowCount - 1, so panel row i matches the i-th shown field. Tooltips attached
    ''' to the removed name boxes are dropped with RemoveAll.
    ''' </summary>
    Private Sub ClearForm()
        With Me.TableLayoutPanel1
            .Visible = False
            .Controls.Clear()
            .RowCount = 0
            .Visible = True
        End With
        Me.ToolTip1.RemoveAll()
    End Sub
    ''' <summary>
    ''' Click handler for the option buttons that AddtoForm docks inside column-0 name boxes. sender
    ''' is the Button and sender.parent is the name box, so its Text is the field name. The field's
    ''' stored option and alias are read, then shown in frmODBCFieldOptions, and the result is
    ''' written back with UpdateODBCFieldOption2. Nothing is shown unless GetODBCFieldOption2
    ''' reports the field as found.
    ''' </summary>
    Private Sub EditODBCOptions(ByVal sender As Object,
                                               ByVal e As System.EventArgs)

        Dim argCS As String

        Dim flagFound As Boolean = False
        Dim flagRequired As Boolean = False
        Dim ODBCOption As String
        Dim fldAlias As String = ""

        ' Field options live with the relate's connection when a relate row is being edited,
        ' otherwise with the form's own connection.
        If m_RelateRow Is Nothing Then
            argCS = m_CS
        Else
            argCS = m_Relate.CS
        End If

        ODBCOption = GetODBCFieldOption2(argCS, sender.parent.text, flagFound, flagRequired, fldAlias)

        If flagFound Then

            Dim frmOpt As New frmODBCFieldOptions
            frmOpt.SetColumn(sender.parent.text, "list", sender.parent.text)
            frmOpt.txtAlias.Text = fldAlias

            ' Turns the stored option string into the dialog's radio choice. Codes run 0-9, but
            ' "<getlocation>" is 7, "<comment>" is 8 and "<pickdate>" is 9. Any other non-empty
            ' string, such as "A;Alpha,B;Beta", counts as a free list (code 6) and is shown in
            ' txtList for editing.
            Select Case ODBCOption.ToLower
                Case ""
                    frmOpt.fOption = 0
                    frmOpt.RadioButton7.Checked = True
                Case "<pickfile>"
                    frmOpt.fOption = 1
                    frmOpt.RadioButton1.Checked = True
                Case "<pickfolder>"
                    frmOpt.fOption = 2
                    frmOpt.RadioButton2.Checked = True
                Case "<pickstreet>"
                    frmOpt.fOption = 3
                    frmOpt.RadioButton3.Checked = True
                Case "<pickintersection>"
                    frmOpt.fOption = 4
                    frmOpt.RadioButton4.Checked = True
                Case "<pickaddress>"
                    frmOpt.fOption = 5
                    frmOpt.RadioButton5.Checked = True
                Case "<getlocation>"
                    frmOpt.fOption = 7
                    frmOpt.RadioButton8.Checked = True
                Case "<pickdate>"
                    frmOpt.fOption = 9
                    frmOpt.RadioButton10.Checked = True
                Case "<comment>"
                    frmOpt.fOption = 8
                    frmOpt.RadioButton9.Checked = True
                Case Else
                    frmOpt.fOption = 6
                    frmOpt.RadioButton6.Checked = True
                    frmOpt.txtList.Text = ODBCOption
            End Select

            frmOpt.ShowDialog()

            ' Maps the chosen code back to its option string. A code outside 0-9 matches no Case,
            ' so ODBCOption keeps the value read above; choosing 6 stores the list text verbatim.
            If Not frmOpt.Cancel Then

                Select Case frmOpt.fOption
                    Case 0
                        ODBCOption = ""
                    Case 1
                        ODBCOption = "<pickfile>"
                    Case 2
                        ODBCOption = "<pickfolder>"
                    Case 3
                        ODBCOption = "<pickstreet>"
                    Case 4
                        ODBCOption = "<pickintersection>"
                    Case 5
                        ODBCOption = "<pickaddress>"
                    Case 7
                        ODBCOption = "<getlocation>"
                    Case 6
                        ODBCOption = frmOpt.txtList.Text
                    Case 8
                        ODBCOption = "<comment>"
                    Case 9
                        ODBCOption = "<pickdate>"
                End Select

                fldAlias = frmOpt.txtAlias.Text


                ' Persists both option and alias for this field name on the same connection they
                ' were read from.
                UpdateODBCFieldOption2(argCS, sender.parent.text, ODBCOption, fldAlias)

                ' The panel is emptied after saving. The fields reappear, built with the new
                ' option, only when a Load method rebuilds them.
                ClearForm()

                If m_RelateRow Is Nothing Then
                Else
                End If
            End If

            frmOpt.Dispose()
            frmOpt = Nothing
        End If


    End Sub
    ''' <summary>
    ''' Click handler for the picker buttons docked inside column-1 text boxes. The button's Tag,
    ''' set by AddtoForm, chooses the dialog, and the chosen value is written into sender.parent,
    ''' the text box holding the button. Any exception is swallowed, leaving the box's text as it
    ''' was.
    ''' </summary>
    Private Sub OptionButtonClick(ByVal sender As Object, _
                                    ByVal e As System.EventArgs)

        Try

            Dim frmAddress As frmPickAddress = Nothing
            Dim FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog = Nothing
            Dim openFileDialog1 As System.Windows.Forms.OpenFileDialog = Nothing

            Dim c As Button = CType(sender, Button)
            ' Tags are compared lower-cased, so "<PickFile>" and "<pickfile>" behave the same.
            Dim tag As String = c.Tag.ToString.ToLower

            Select Case tag

                ' Both tags use the same date dialog. "<pickdate>" passes no frequency and hides
                ' the frequency check box, text box and label, while "<next_insp>" passes
                ' m_inspFreq so the dialog can work out the next inspection date.
                Case "<next_insp>", "<pickdate>"
                    Dim frmSet As New frmSetInspDate
                    If c.Tag.Tolower = "<pickdate>" Then
                        frmSet.SetDate("", sender.parent.text)
                        frmSet.CheckBox1.Visible = False
                        frmSet.TextBox1.Visible = False
                        frmSet.Label1.Visible = False
                    Else
                        frmSet.SetDate(m_inspFreq, sender.parent.text)
                    End If

                    frmSet.ShowDialog()
                    If Not frmSet.Cancel Then
                        ' The text comes from the picker's display text, not its Value. The box is
                        ' reset to white first. Only "<next_insp>" then recolours it: red when
                        ' CheckBox1 is ticked, light green otherwise.
                        sender.parent.text = frmSet.DateTimePicker1.Text
                        sender.parent.backcolor = Color.White
                        If c.Tag.Tolower = "<next_insp>" Then
                            If frmSet.CheckBox1.Checked Then
                                sender.parent.backcolor = Color.Red
                            Else
                                sender.parent.backcolor = Color.LightGreen
                            End If
                        End If
                    End If

                    frmSet.Dispose()
                    frmSet = Nothing

                ' All four address tags share frmPickAddress. It is seeded with the feature's
                ' latitude and longitude (0, 0 if the row had none), and the tag selects which
                ' list is filled and which tab opens.
                Case "<pickstreet>", "<pickintersection>", "<pickaddress>", "<getlocation>"

                    frmAddress = New frmPickAddress
                    frmAddress.SetLatLng(m_Latitude, m_Longitude)

                    Select Case sender.tag.ToString.ToLower
                        Case "<pickstreet>"
                            frmAddress.FillStreets()
                            frmAddress.TabControl1.SelectedIndex = 0
                        Case "<pickintersection>"
                            frmAddress.FillIntersection()
                            frmAddress.TabControl1.SelectedIndex = 1
                        Case "<pickaddress>"
                            frmAddress.FillAddress()
                            frmAddress.TabControl1.SelectedIndex = 2

                        ' For "<getlocation>" no list is filled; the address radio is preset and
                        ' the field's current text is fed in as the address to look up on tab 3.
                        Case "<getlocation>"
                            frmAddress.radAddress.Checked = True
                            frmAddress.txtAdd.Text = sender.parent.text
                            frmAddress.TabControl1.SelectedIndex = 3


                    End Select
                    frmAddress.ShowDialog()

                    ' The field changes only when the dialog was not cancelled, and then takes
                    ' ReturnValue exactly.
                    If Not frmAddress.Cancel Then
                        sender.parent.text = frmAddress.ReturnValue
                    End If
                    frmAddress.Dispose()
                    frmAddress = Nothing

                Case "<pickfolder>"

                    FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog

                    ' Any result other than Cancel accepts the selection, so closing the dialog
                    ' another way still copies SelectedPath.
                    If FolderBrowserDialog1.ShowDialog() <> DialogResult.Cancel Then
                        sender.parent.text = FolderBrowserDialog1.SelectedPath
                    End If

                    FolderBrowserDialog1.Dispose()
                    FolderBrowserDialog1 = Nothing


                Case "<pickfile>"

                    openFileDialog1 = New System.Windows.Forms.OpenFileDialog
                    ' Single selection, so FileName holds exactly one path.
                    openFileDialog1.Multiselect = False


                    If openFileDialog1.ShowDialog() <> DialogResult.Cancel Then
                        sender.parent.text = openFileDialog1.FileName
                    End If

                    openFileDialog1.Dispose()
                    openFileDialog1 = Nothing


            End Select

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Appends one panel row per call. Column 0 gets a read-only box whose Text is the column name,
    ''' with the alias as tooltip; column 1 gets an editor chosen by argType and then by argOptions.
    ''' Only the "text" and "date" types create an editor; "number", "boolean" and "button" rows get
    ''' just the name box, so the save loops find no editor there. Any exception is swallowed, which
    ''' can leave a row without its editor.
    ''' </summary>
    Private Sub AddtoForm(ByVal argName As String, _
                                ByVal argType As String, _
                                ByVal argOptions As String, _
                                ByVal argValue As Object, _
                                Optional ByVal fldAlias As String = "")

        Dim newButton As Button
        Dim cbo As ComboBox
        Dim chk As CheckBox
        Dim datepick As DateTimePicker

        Dim optSize As Font

        Try

            ' Smaller font for the "Next" buttons, so they fit beside the inspection date.
            optSize = New Font("Segoe UI", 8)

            ' The sync type comes from the user object for managers and from the project
            ' otherwise. Its only use below is the WEBID read-only rule for "ma" and "ma2".
            Dim gstype As String = ""
            If g_IsManager Then
                gstype = g_Blob.GoUser.MapSyncType
            Else
                gstype = g_GoProject.MapSyncType
            End If

            ' Unless "Show All Fields" is ticked, these system columns return before RowCount is
            ' touched, so they leave no panel row and are never saved from the form.
            If Not ShowAllFieldsToolStripMenuItem.Checked Then
                Select Case argName.ToUpper
                    Case "FORMID", "DEVICEID", "REPORTDATE", "GPSINFO", "EDITTABLE", "STATUS", "GS_EVENTID", "ID", "FLAGACTIVE"
                        Exit Sub
                End Select
            End If

            ' Geometry columns are never shown, whatever the menu state.
            Select Case argName.ToLower
                Case "geo", "geolist", "geometry", "m_arc"
                    Exit Sub
            End Select

            With TableLayoutPanel1
                ' The row is added before any control, so every control of this field goes to
                ' index RowCount - 1.
                .RowCount = .RowCount + 1

                ' A column named next_insp always gets the inspection-date editor, whatever option
                ' string was stored for it.
                If argName.ToLower = "next_insp" Then
                    argOptions = "<next_insp>"
                End If


                ' This box's Text must stay the exact column name: the save routines look up the
                ' column by reading GetControlFromPosition(0, i).Text.
                Dim tbox As New TextBox
                tbox.ReadOnly = True
                tbox.Text = argName
                tbox.Dock = DockStyle.Top
                ToolTip1.SetToolTip(tbox, fldAlias)

                tbox.Visible = True
                tbox.TabStop = False

                ' The option-editing button is offered only to managers, only on text-type fields
                ' that are not system columns, and only when the option-button menu item is
                ' ticked; the constructor hides that item.
                If g_IsManager Then
                    If argType.ToLower = "text" Then
                        Select Case argName.ToUpper
                            Case "REPORTDATE", "GPSINFO", "WEBID", "CREATED", "EDITTABLE", "STATUS", "GS_EVENTID", "MUID_G", "ID", "GSID", "XLONG", "YLAT", "LASTUPDATED", "FLAGACTIVE", "FLAGDELETE"
                            Case Else
                                If ShowFieldOptionButtonsToolStripMenuItem.Checked Then

                                    newButton = New Button
                                    newButton.Visible = True
                                    newButton.Height = tbox.Height
                                    newButton.Width = newButton.Height
                                    newButton.Visible = True
                                    newButton.Dock = DockStyle.Right
                                    newButton.Tag = argOptions
                                    newButton.TabStop = False

                                    ' The button's handler reads the field name from the name box
                                    ' it sits in, not from its Tag.
                                    AddHandler newButton.Click, New EventHandler(AddressOf EditODBCOptions)
                                End If
                                tbox.Controls.Add(newButton)
                        End Select
                    End If
                End If

                .Controls.Add(tbox, 0, .RowCount - 1)

                Select Case argType.ToLower

                    Case "text"

                        ' The option string decides the editor: "<comment>", "<next_insp>", one of
                        ' the picker tags, "" for a plain box, or anything else as a
                        ' comma-separated value list.
                        Select Case argOptions.ToLower
                            ' Comment fields get a 50-pixel multi-line box with a vertical scroll
                            ' bar; the stored text is trimmed before display.
                            Case "<comment>"
                                tbox = New TextBox
                                tbox.ReadOnly = False
                                tbox.Text = ""
                                tbox.Dock = DockStyle.Top
                                tbox.Visible = True
                                tbox.Multiline = True
                                tbox.Height = 50

                                tbox.ScrollBars = ScrollBars.Vertical
                                .Controls.Add(tbox, 1, .RowCount - 1)
                                If Not argValue Is Nothing Then
                                    tbox.Text = argValue.ToString.Trim
                                End If
                            ' Inspection date: a read-only box with a "Next" button that opens the
                            ' date dialog. A stored date earlier than now paints the box red and a
                            ' later one light green. A value that is not a date leaves the box
                            ' empty and uncoloured.
                            Case "<next_insp>"

                                tbox = New TextBox
                                tbox.ReadOnly = False
                                tbox.Text = ""
                                tbox.Dock = DockStyle.Top
                                tbox.Visible = True

                                newButton = New Button
                                newButton.Visible = True
                                newButton.Height = tbox.Height
                                newButton.Width = newButton.Height * 2
                                newButton.Font = optSize
                                newButton.AutoSize = True
                                newButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
                                newButton.Text = "Next"
                                newButton.TextAlign = System.Drawing.ContentAlignment.TopCenter
                                newButton.Visible = True
                                newButton.Dock = DockStyle.Right
                                newButton.TabStop = False
                                newButton.Cursor = System.Windows.Forms.Cursors.Hand
                                newButton.Tag = "<next_insp>"

                                AddHandler newButton.Click, New EventHandler(AddressOf OptionButtonClick)

                                ' ReadOnly is set again after the button is built, so the date can
                                ' change only through the "Next" dialog.
                                tbox.ReadOnly = True
                                tbox.Controls.Add(newButton)
                                .Controls.Add(tbox, 1, .RowCount - 1)
                                If Not argValue Is Nothing Then
                                    If IsDate(argValue) Then
                                        tbox.Text = CStr(argValue)
                                        If CDate(argValue) < Date.Now Then
                                            tbox.BackColor = Color.Red
                                        Else
                                            tbox.BackColor = Color.LightGreen
                                        End If
                                    End If
                                End If

                            ' Picker fields get an editable box with a square button whose Tag is
                            ' the option itself; OptionButtonClick uses that Tag to pick the
                            ' dialog.
                            Case "<pickdate>", "<pickfile>", "<pickfolder>", "<pickstreet>", "<pickaddress>", "<pickintersection>", "<getlocation>"

                                tbox = New TextBox
                                tbox.ReadOnly = False
                                tbox.Text = ""
                                tbox.Dock = DockStyle.Top
                                tbox.Visible = True

                                newButton = New Button
                                newButton.Visible = True
                                newButton.Height = tbox.Height
                                newButton.Width = newButton.Height
                                newButton.Visible = True
                                newButton.Dock = DockStyle.Right
                                newButton.TabStop = False
                                newButton.Tag = argOptions

                                AddHandler newButton.Click, New EventHandler(AddressOf OptionButtonClick)
                                tbox.Controls.Add(newButton)
                                .Controls.Add(tbox, 1, .RowCount - 1)

                                If Not argValue Is Nothing Then
                                    tbox.Text = argValue.ToString.Trim
                                End If

                                ' Both lists have the same effect: these system columns keep their
                                ' picker button but the box is locked and greyed.
                                Select Case argName.ToUpper
                                    Case "GSID", "XLONG", "YLAT", "LASTUPDATED", "CREATED", "MUID_G"
                                        tbox.ReadOnly = True
                                        tbox.BackColor = Color.DarkGray

                                    Case "REPORTDATE", "GPSINFO", "EDITTABLE", "STATUS", "GS_EVENTID", "ID", "FLAGACTIVE", "FLAGDELETE"
                                        tbox.ReadOnly = True
                                        tbox.BackColor = Color.DarkGray
                                End Select

                                'MA (WEBID FIELD)
                                If (gstype.ToLower = "ma") And (argName.ToUpper = "WEBID") Then
                                    ' WEBID is locked only when the sync type is "ma" or "ma2";
                                    ' under other types it stays editable.
                                    tbox.ReadOnly = True
                                    tbox.BackColor = Color.DarkGray
                                End If
                                'MA (WEBID FIELD)
                                If (gstype.ToLower = "ma2") And (argName.ToUpper = "WEBID") Then
                                    tbox.ReadOnly = True
                                    tbox.BackColor = Color.DarkGray
                                End If

                            Case ""


                                ' Empty option: a plain editable box whose Tag is left as the
                                ' empty option string.
                                tbox = New TextBox
                                tbox.ReadOnly = False
                                tbox.Text = ""
                                tbox.Dock = DockStyle.Top
                                tbox.Visible = True
                                tbox.Tag = argOptions

                                .Controls.Add(tbox, 1, .RowCount - 1)
                                If Not argValue Is Nothing Then
                                    tbox.Text = argValue.ToString.Trim
                                End If

                                'special case - CUSTID
                                If argName.ToUpper = "CUSTID" Then
                                    ' When the project description starts with "MS4-", CUSTID is
                                    ' forced to its first space-separated word and locked. For
                                    ' example "MS4-12 North" becomes "MS4-12", overriding any
                                    ' stored value.
                                    If Not g_GoProject Is Nothing Then
                                        If g_GoProject.Description.StartsWith("MS4-") Then    'MS4 move to custid 1/13/2016
                                            Dim sArray() As String = g_GoProject.Description.Split(CChar(" "))
                                            tbox.ReadOnly = True
                                            tbox.Text = sArray(0).Trim
                                        End If
                                    End If
                                End If
                                'special case - PROJECTID
                                If argName.ToUpper = "PROJECTID" Then
                                    If Not g_GoProject Is Nothing Then
                                    End If

                                End If

                                ' These system columns are locked, greyed and left out of the tab
                                ' order, so typing cannot change them before save.
                                Select Case argName.ToUpper
                                    Case "RECORDDATE", "REPORTDATE", "GPSINFO", "CREATED", "DEVICEID", "FORMID", "EDITTABLE", "STATUS", "GS_EVENTID", "MUID_G", "ID", "GSID", "LASTUPDATED", "FLAGACTIVE", "FLAGDELETE"
                                        tbox.ReadOnly = True
                                        tbox.TabStop = False
                                        tbox.BackColor = Color.DarkGray
                                End Select

                                'MA (WEBID FIELD)
                                If (gstype.ToLower = "ma") And (argName.ToUpper = "WEBID") Then
                                    tbox.ReadOnly = True
                                    tbox.BackColor = Color.DarkGray
                                End If
                                'MA (WEBID FIELD)
                                If (gstype.ToLower = "ma2") And (argName.ToUpper = "WEBID") Then
                                    tbox.ReadOnly = True
                                    tbox.BackColor = Color.DarkGray
                                End If


                            ' Any other option is read as a value list such as ",A;Alpha,B;Beta".
                            ' A leading comma makes the list choose-only (DropDownList); otherwise
                            ' typing is allowed. Each "value;display" entry shows display and
                            ' stores value, and an entry without ";" uses the same text for both.
                            ' Empty entries, such as the one before a leading comma, are skipped.
                            Case Else

                                cbo = New ComboBox
                                cbo.Sorted = True
                                cbo.Dock = DockStyle.Top
                                If argOptions.StartsWith(",") Then
                                    cbo.DropDownStyle = ComboBoxStyle.DropDownList
                                Else
                                    cbo.DropDownStyle = ComboBoxStyle.DropDown
                                End If

                                cbo.BackColor = Color.Wheat
                                Dim sArray() As String = argOptions.Split(CChar(","))
                                For Each s As String In sArray
                                    If Not s = "" Then
                                        Dim cval2 As New cValue
                                        Dim sArray2() As String = s.Split(CChar(";"))
                                        If sArray2.Length > 1 Then
                                            cval2.Display = sArray2(1).Trim
                                            cval2.Value = sArray2(0).Trim
                                        Else
                                            cval2.Display = sArray2(0).Trim
                                            cval2.Value = sArray2(0).Trim
                                        End If
                                        ' When the stored value matches an entry's value, ignoring
                                        ' case, the display text replaces it. With stored "b" and
                                        ' entry "B;Beta", the combo is later given "Beta", which
                                        ' selects that entry.
                                        If cval2.Value.ToUpper = argValue.ToString.ToUpper Then
                                            argValue = cval2.Display
                                        End If
                                        cbo.Items.Add(cval2)
                                    End If
                                Next
                                cbo.DisplayMember = "Display"
                                cbo.ValueMember = "Value"

                                ' List combos swallow wheel messages, so scrolling the panel does
                                ' not step through their values.
                                AddHandler cbo.MouseWheel, AddressOf Me.cbo_MouseWheel
                                cbo.Visible = True
                                .Controls.Add(cbo, 1, .RowCount - 1)
                                If Not argValue Is Nothing Then
                                    ' Text is set only after all items are added, so it can match
                                    ' an entry by its display text; in an editable combo an
                                    ' unmatched value simply stays as typed text.
                                    cbo.Text = argValue.ToString
                                End If

                        End Select

                    Case "number"


                    ' The "date" type gives next_insp the same red/green "Next" editor as above;
                    ' any other column gets a DateTimePicker.
                    Case "date"

                        If argName.ToLower = "next_insp" Then

                            tbox = New TextBox
                            tbox.ReadOnly = False
                            tbox.Text = ""
                            tbox.Dock = DockStyle.Top
                            tbox.Visible = True

                            newButton = New Button
                            newButton.Visible = True
                            newButton.Height = tbox.Height
                            newButton.Width = newButton.Height * 2
                            newButton.Font = optSize
                            newButton.AutoSize = True
                            newButton.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
                            newButton.Text = "Next"
                            newButton.TextAlign = System.Drawing.ContentAlignment.TopCenter
                            newButton.Visible = True
                            newButton.Dock = DockStyle.Right
                            newButton.TabStop = False
                            newButton.Cursor = System.Windows.Forms.Cursors.Hand
                            newButton.Tag = "<next_insp>"

                            AddHandler newButton.Click, New EventHandler(AddressOf OptionButtonClick)


                            tbox.ReadOnly = True
                            tbox.Controls.Add(newButton)
                            .Controls.Add(tbox, 1, .RowCount - 1)
                            If Not argValue Is Nothing Then
                                If IsDate(argValue) Then
                                    tbox.Text = CStr(argValue)
                                    If CDate(argValue) < Date.Now Then
                                        tbox.BackColor = Color.Red
                                    Else
                                        tbox.BackColor = Color.LightGreen
                                    End If
                                End If
                            End If


                        Else

                            datepick = New DateTimePicker
                            datepick.Dock = DockStyle.Top
                            datepick.Visible = True
                            ' lastupdated and created are shown disabled, but their picker values
                            ' are still copied back by the save routines.
                            If argName.ToLower = "lastupdated" Then
                                datepick.Enabled = False
                            End If

                            If argName.ToLower = "created" Then
                                datepick.Enabled = False
                            End If


                            .Controls.Add(datepick, 1, .RowCount - 1)
                            ' A missing or non-date value leaves the picker at its initial value.
                            ' On close that value is written to the row like any other date.
                            If Not argValue Is Nothing Then
                                If IsDate(argValue) Then
                                    datepick.Value = CDate(argValue)
                                End If
                            End If
                        End If


                    Case "boolean"

                    Case "button"

                End Select

            End With
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Attached by AddtoForm to every list combo. The cast relies on WinForms raising MouseWheel
    ''' with HandledMouseEventArgs.
    ''' </summary>
    Private Sub cbo_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Making sure to mark the event handled
        ' so it won't be send to the parent control
        ' that handles the scrolling
        CType(e, HandledMouseEventArgs).Handled = True
    End Sub
    ''' <summary>
    ''' Loads a row keyed by linkid and builds the field panel for it. It follows the same steps as
    ''' LoadDataGridRow, except that every column, linkid included, is shown with its stored value.
    ''' Field options and aliases come from the GsGO_CS(False, "60") connection, not from argCS.
    ''' </summary>
    Friend Sub LoadDataGridRowLINKID(ByVal argDG As DataGridViewRow, _
                                   ByVal argTable As String, _
                                   ByVal argCS As String, _
              Optional ByVal argLookup() As String = Nothing)

        DataGridView1.Visible = False

        TableLayoutPanel1.Visible = True
        TableLayoutPanel1.Dock = DockStyle.Fill

        ClearForm()


        ' Editing mode: the toolbar and print button are hidden, Delete is shown and Close, which
        ' also saves, is enabled.
        Tools.Visible = False
        tlDelete.Visible = True
        tlClose.Enabled = True
        butPrint.Visible = False

        Dim flagFound As Boolean = False
        Dim ds As DataSet
        Dim flagRequired As Boolean = False
        Dim fldAlias As String = ""
        Dim odbcOption As String

        'support gsviewer menu look up

        m_INILookUp = argLookup

        m_DGR = argDG


        'first check to get layername
        Dim strLayer As String = ""
        ' The optional "editselect" cell replaces "select *". If the cell is missing the exception
        ' is ignored and all columns are used; when present, a value such as "select name, linkid"
        ' gives "select name, linkid from tbl where linkid ='...'".
        Try
            strLayer = argDG.Cells("editselect").Value.ToString
        Catch ex As Exception
        End Try

        ' Doubling single quotes keeps the key inside its SQL literal: O'Neil becomes O''Neil.
        Dim linkid As String = argDG.Cells("linkid").Value.ToString.Replace("'", "''")

        Dim drNew As DataRow

        If strLayer = "" Then
            ds = GetODBCDataSetSchema(argCS, "select * from " & argTable & " where linkid ='" & linkid & "'", argTable)
            m_DsSchema = ds
            m_Ds = GetODBCDataSet(argCS, "select * from " & argTable & " where linkid ='" & linkid & "'", argTable)
            m_CS = argCS
            m_Table = argTable
        Else
            ds = GetODBCDataSetSchema(argCS, strLayer & " from " & argTable & " where linkid ='" & linkid & "'", argTable)
            m_DsSchema = ds
            m_Ds = GetODBCDataSet(argCS, strLayer & " from " & argTable & " where linkid ='" & linkid & "'", argTable)
            m_CS = argCS
            m_Table = argTable
        End If

        ' The key must match at least one row. An empty result raises an exception out of this
        ' method, because there is no handler here.
        drNew = m_Ds.Tables(0).Rows(0)
        ' The feature's position, for the location picker's XY tab.
        Try
            ' Both coordinates are read in one statement. If "xlong" fails after "ylat" succeeds,
            ' the latitude is updated and the longitude keeps its old value.
            m_Latitude = drNew("ylat") : m_Longitude = drNew("xlong")
        Catch ex As Exception
        End Try

        'get sub table values for addtoform with mod tag

        For Each DC As DataColumn In ds.Tables(0).Columns
            ' Each column's editor option and alias come from the settings connection, keyed by
            ' column caption.
            odbcOption = GetODBCFieldOption2(GsGO_CS(False, "60"), DC.Caption, flagFound, flagRequired, fldAlias)
            ' The caption names both the label and the column the editor is saved back to.
            AddtoForm(DC.Caption, "text", odbcOption, drNew(DC.Caption), fldAlias)
        Next

    End Sub
    ''' <summary>
    ''' Loads a row keyed by muid_g and builds the field panel for it. The grid cell supplies the
    ''' key, the optional "editselect" cell narrows the columns, and the row is read into m_Ds; m_CS
    ''' and m_Table are kept for saving. A key with no matching row raises an exception out of this
    ''' method.
    ''' </summary>
    Friend Sub LoadDataGridRow(ByVal argDG As DataGridViewRow, _
                                    ByVal argTable As String, _
                                    ByVal argCS As String, _
               Optional ByVal argLookup() As String = Nothing)

        DataGridView1.Visible = False

        TableLayoutPanel1.Visible = True
        TableLayoutPanel1.Dock = DockStyle.Fill

        ClearForm()


        Tools.Visible = False
        tlDelete.Visible = True
        tlClose.Enabled = True
        butPrint.Visible = False

        Dim flagFound As Boolean = False
        Dim ds As DataSet
        Dim flagRequired As Boolean = False
        Dim fldAlias As String = ""
        Dim odbcOption As String

        'support gsviewer menu look up

        m_INILookUp = argLookup

        m_DGR = argDG


        'first check to get layername
        Dim strLayer As String = ""
        Try
            strLayer = argDG.Cells("editselect").Value.ToString
        Catch ex As Exception
        End Try

        ' The key's quotes are doubled so it stays inside the SQL literal; a missing "muid_g" grid
        ' cell raises an exception out of this method.
        Dim MUID_G As String = argDG.Cells("muid_g").Value.ToString.Replace("'", "''")

        Dim drNew As DataRow

        If strLayer = "" Then
            ds = GetODBCDataSetSchema(argCS, "select * from " & argTable & " where muid_g ='" & MUID_G & "'", argTable)
            m_DsSchema = ds
            m_Ds = GetODBCDataSet(argCS, "select * from " & argTable & " where muid_g ='" & MUID_G & "'", argTable)
            m_CS = argCS
            m_Table = argTable
        Else
            ds = GetODBCDataSetSchema(argCS, strLayer & " from " & argTable & " where muid_g ='" & MUID_G & "'", argTable)
            m_DsSchema = ds
            m_Ds = GetODBCDataSet(argCS, strLayer & " from " & argTable & " where muid_g ='" & MUID_G & "'", argTable)
            m_CS = argCS
            m_Table = argTable
        End If

        drNew = m_Ds.Tables(0).Rows(0)
        ' The feature's position, for the location picker's XY tab.
        Try
            m_Latitude = drNew("ylat") : m_Longitude = drNew("xlong")
        Catch ex As Exception
        End Try

        'get sub table values for addtoform with mod tag

        For Each dc As DataColumn In ds.Tables(0).Columns
            odbcOption = GetODBCFieldOption2(GsGO_CS(False, "60"), dc.Caption, flagFound, flagRequired, fldAlias)
            ' linkid gets a row only when its value is "NEW", and then with an empty value.
            ' Otherwise no linkid row exists, so it is neither shown nor saved from the form.
            If dc.Caption.ToLower = "linkid" Then
                If drNew("linkid").ToString = "NEW" Then
                    AddtoForm(dc.Caption, "text", odbcOption, "", fldAlias)
                End If
            Else
                AddtoForm(dc.Caption, "text", odbcOption, drNew(dc.Caption), fldAlias)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Closes without writing anything, after clearing the save flag.
    ''' </summary>
    Private Sub tlCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlCancel.Click
        m_SaveGrid = False
        Me.Close()
    End Sub
    Private Sub tlUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlUpdate.Click

    End Sub
    Private Sub ClearAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllToolStripMenuItem.Click

    End Sub
    ''' <summary>
    ''' The status labels and the option-button menu item start hidden, so the manager option
    ''' buttons in AddtoForm stay off until that item is shown and ticked.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        lblODBCActive.Visible = False
        Me.ShowFieldOptionButtonsToolStripMenuItem.Visible = False
        Me.labEditTable.Visible = False
        Me.labLastReportDate.Visible = False
        Me.labStatus.Visible = False
        Me.StatusStrip1.BackColor = Color.LightBlue

    End Sub
    Private Sub DataGridView1_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles DataGridView1.CellPainting

    End Sub
    ''' <summary>
    ''' Prints the current row. Each column becomes a Field/Value pair in "results", written as
    ''' PrintFeature.xml with schema into _Temp\Printing, together with the logo and the feature's
    ''' images. The user then picks the built-in generic report or a "*.goprint.exe" program, which
    ''' receives the printing folder path. Any error ends the print silently.
    ''' </summary>
    Private Sub butPrint_Click(sender As System.Object, e As System.EventArgs) Handles butPrint.Click

        Try
            Dim ds As DataSet
            Dim dt As DataTable
            Dim newR As DataRow
            Dim Relate As GsRelate
            Dim dr As DataRow
            Dim reporttemp As String
            Dim muid_g As String = ""
            Dim prtPath As String


            ' With no relate row, the "gslayer" table of m_Ds at index m_Row is printed; otherwise
            ' the relate row is.
            If m_RelateRow Is Nothing Then
                dr = m_Ds.Tables("gslayer").Rows(m_Row)
            Else
                Relate = m_Relate
                dr = m_RelateRow
            End If

            ' Both columns are strings, so every value is flattened with ToString and DBNull
            ' becomes "".
            ds = New DataSet
            ds.Tables.Add("results")
            ds.Tables(0).Columns.Add("Field", GetType(System.String))
            ds.Tables(0).Columns.Add("Value", GetType(System.String))
            dt = ds.Tables(0)

            muid_g = ""

            reporttemp = CheckforSlash((g_RootData)) & "common\Printing"
            prtPath = CheckforSlash((g_RootData)) & "_Temp\Printing"
            CreateFolder(reporttemp)
            CreateFolder(reporttemp)
            CreateFolder(prtPath)
            ' The output folder is emptied first, so images from an earlier print cannot be
            ' numbered into this one.
            ClearFolder(prtPath)

            If Not dr Is Nothing Then
                For Each col As DataColumn In dr.Table.Columns
                    newR = dt.Rows.Add()
                    newR(0) = col.Caption
                    If Not IsDBNull(dr(col.Caption)) Then
                        newR(1) = dr(col.Caption).ToString
                    Else
                        newR(1) = ""
                    End If
                    If col.Caption.ToLower = "muid_g" Then
                        ' A DBNull muid_g makes CStr throw; the outer handler then ends the whole
                        ' print.
                        muid_g = CStr(dr(col.Caption))
                    End If
                Next

                ds.AcceptChanges()
                ds.WriteXml(prtPath & "\PrintFeature.xml", XmlWriteMode.WriteSchema)

                If System.IO.File.Exists(reporttemp & "\genericlogo.png") Then
                    System.IO.File.Copy(reporttemp & "\genericlogo.png", prtPath & "\genericlogo.png", True)
                End If

                Try
                    ' Images come from the media folder named by the feature's muid_g. PNG and JPG
                    ' files share one counter, so "a.png" then "b.jpg" become 1_img1.png and
                    ' 1_img2.jpg. A missing folder skips the images and the print continues.
                    Dim aArray() As String = System.IO.Directory.GetFiles(CheckforSlash((g_RootMediaMapFolder)) & muid_g)
                    Dim cnt As Integer = 0
                    For Each Name As String In aArray
                        If Name.ToLower.EndsWith(".png") Then
                            cnt = cnt + 1
                            System.IO.File.Copy(Name, prtPath & "\1_img" & cnt.ToString & ".png", True)
                        End If
                        If Name.ToLower.EndsWith(".jpg") Then
                            cnt = cnt + 1
                            System.IO.File.Copy(Name, prtPath & "\1_img" & cnt.ToString & ".jpg", True)
                        End If
                    Next
                Catch ex As Exception
                End Try

                Dim frmPick As New frmPickTable

                frmPick.Button2.Enabled = True
                frmPick.Text = "Pick Feature Report..."
                frmPick.ListBox1.Items.Add("Generic Report")
                ' Every "*.goprint.exe" in common\Printing is listed after the generic entry. The
                ' listed name is later joined to that folder to start the program.
                Dim prtArray() As String = System.IO.Directory.GetFiles(reporttemp, "*.goprint.exe")
                For Each prtname As String In prtArray
                    Dim fileName As String
                    Dim fileEXT As String
                    GetFileName(prtname, fileName, fileEXT)
                    frmPick.ListBox1.Items.Add(fileName)
                    frmPick.Button2.Enabled = True
                Next
                If frmPick.ListBox1.Items.Count > 0 Then frmPick.ListBox1.SelectedIndex = 0

                frmPick.ShowDialog()

                If Not frmPick.Cancel Then
                    Try
                        ' The generic report reads the same _Temp\printing folder the data was
                        ' written to.
                        If frmPick.ListBox1.SelectedItem = "Generic Report" Then
                            Dim pForm As New GsGoGenericPrint.Form1
                            pForm.ReportPath = CheckforSlash((g_RootData)) & "_Temp\printing"
                            pForm.ShowDialog()
                            pForm.Dispose()
                            pForm = Nothing
                        Else
                            Dim pr As System.Diagnostics.Process
                            ' The printing folder is passed as the command-line argument, and
                            ' WaitForExit blocks this form until the report program closes.
                            pr = Process.Start(reporttemp & "\" & frmPick.ListBox1.SelectedItem, CheckforSlash((g_RootData)) & "_Temp\printing")
                            pr.WaitForExit()
                        End If
                    Catch ex As Exception

                    End Try
                End If
                frmPick.Dispose()
                frmPick = Nothing
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Close also saves. Each panel row's column-0 name picks the column of m_Ds row 0, and the
    ''' column-1 text is converted by the column's type: date text only if IsDate accepts it,
    ''' numbers through Val ("12abc" gives 12, "" gives 0), anything else as text. Per-field errors
    ''' are ignored, including rows without an editor. Then the database is updated, the layer cache
    ''' cleared and the caller's grid row refreshed. With no data loaded the form just closes.
    ''' </summary>
    Private Sub tlClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlClose.Click

        If Not m_Ds Is Nothing Then

            Dim dr As DataRow = m_Ds.Tables(0).Rows(0)
            With TableLayoutPanel1
                For i As Integer = 0 To .RowCount - 1
                    Dim ctl As Control = .GetControlFromPosition(1, i)
                    If TypeOf (ctl) Is CheckBox Then

                    Else
                        If DataTableColumnExists(dr.Table, .GetControlFromPosition(0, i).Text) Then
                            Try
                                Dim dtype As String = dr.Table.Columns.Item(.GetControlFromPosition(0, i).Text).DataType.Name.ToLower
                                Select Case dtype
                                    Case "datetime", "date", "time"
                                        If IsDate(ctl.Text) Then
                                            dr(.GetControlFromPosition(0, i).Text) = ctl.Text
                                        End If
                                    Case "double", "int32", "integer"
                                        dr(.GetControlFromPosition(0, i).Text) = Val(ctl.Text)
                                    Case Else
                                        dr(.GetControlFromPosition(0, i).Text) = ctl.Text
                                End Select
                            Catch ex As Exception
                            End Try

                        End If
                    End If
                Next
            End With

            ' Marks the local row unchanged; the database write below uses a fresh adapter and
            ' does not depend on this row's state.
            dr.AcceptChanges()

            Try
                ' The history flag chooses the key: linkid when set, muid_g otherwise.
                If IsDalneRexCloudHistory Then
                    UpdateRelateODBCLINKID()
                Else
                    UpdateRelateODBC()
                End If
            Catch ex As Exception
                ' A failed save shows the message and returns before Close, so the form stays open
                ' with the user's edits and the grid row is left untouched.
                ShowMessageGo(False, ex.Message)
                Exit Sub
            End Try

            Try
                Dim odbcAPI As New clsCloudAPI
                ' The cached layer is cleared under the table name with "vw" replaced by "lyr",
                ' for example "vwHydrant" becomes "lyrHydrant"; any failure is ignored.
                odbcAPI.ClearLayer(g_Form.txtWFSourceID.Text, m_Table.Replace("vw", "lyr"))
                odbcAPI = Nothing
            Catch ex As Exception
            End Try


            Dim pname As String
            'for each dr.column
            For Each dc As DataColumn In dr.Table.Columns
                pname = dc.Caption
                If m_INILookUp IsNot Nothing Then
                    ' Each lookup "Target:colA,colB" redirects columns colA or colB to grid cell
                    ' Target. With "Owner:own_name" the column own_name is written to cell Owner.
                    ' Entries without ":" are skipped, and when several match, the last one wins.
                    For Each lk As String In m_INILookUp
                        Dim Values() As String = lk.Split(CType(":", Char))
                        If Values.Length < 2 Then Continue For
                        Dim sArray() As String = Values(1).Split(CType(",", Char))
                        For Each s As String In sArray
                            If dc.Caption.ToLower = s.ToLower Then
                                pname = Values(0)
                            End If
                        Next
                        If ("," & Values(1).ToLower & ",").Contains("," & pname.ToLower & ",") Then
                            pname = Values(0)
                        End If
                    Next
                    Try
                        m_DGR.Cells(pname).Value = dr(dc.Caption)
                    Catch ex As Exception
                    End Try

                Else
                    Try
                        m_DGR.Cells(dc.Caption).Value = dr(dc.Caption)
                    Catch ex As Exception
                    End Try

                End If
            Next


        End If

        Me.Close()
    End Sub
    ''' <summary>
    ''' Saves the form's values by linkid. The row is re-read from m_CS into a fresh DataSet through
    ''' an OdbcDataAdapter with an OdbcCommandBuilder, and ds2 supplies column lengths. Each panel
    ''' row's editor value is applied to that row, lastupdated is stamped, and da.Update sends it.
    ''' Any exception is rethrown, so tlClose_Click reports it and keeps the form open.
    ''' </summary>
    Private Sub UpdateRelateODBCLINKID()
        Dim odbcCB As OdbcCommandBuilder
        Dim o As Control

        Try

            'Constant ODBC objects
            Dim cs As String = m_CS
            Dim tbl As String = m_Table

            Dim dr As DataRow = m_Ds.Tables(0).Rows(0)
            Dim linkid As String = CStr(dr("linkid"))
            ' Only the first row read for this linkid is changed. The command builder needs a
            ' primary or unique key in this select to generate its UPDATE.
            Dim da As New OdbcDataAdapter("select * from " & tbl & " where linkid = '" & linkid.Replace("'", "''") & "'", New OdbcConnection(cs))

            Dim ds2 As DataSet = GetODBCDataSetSchema(m_CS, "select * from " & tbl & " where linkid = '" & linkid.Replace("'", "''") & "'", tbl)
            Dim ds As New DataSet
            da.Fill(ds, tbl)
            odbcCB = New OdbcCommandBuilder(da)
            ' Bracket quoting lets column names with spaces or reserved words appear in the
            ' generated UPDATE.
            odbcCB.QuotePrefix = "["
            odbcCB.QuoteSuffix = "]"

            'Get DataRow
            Dim Dr1 As DataRow = ds.Tables(0).Rows(0)

            'For Each object
            With TableLayoutPanel1
                For i As Integer = 0 To .RowCount - 1
                    ' -1 means no length is known for the column, so text is written untruncated.
                    Dim maxlen As Integer = -1
                    o = .GetControlFromPosition(1, i)
                    ' Check boxes are skipped, as are rows with no editor, which fall into the
                    ' empty Else.
                    If TypeOf (o) Is CheckBox Then
                        Continue For
                    ElseIf TypeOf (o) Is DateTimePicker Then

                        Dim dt As DateTimePicker = CType(o, DateTimePicker)
                        If Not IsDBNull(dt.Value) Then
                            If IsDate(dt.Value) Then
                                Dr1.Item(.GetControlFromPosition(0, i).Text) = dt.Value
                            End If
                        End If
                        Continue For
                    ElseIf TypeOf (o) Is TextBox Then
                        Dim txt As TextBox = CType(o, TextBox)
                        ' Every column-0 name must exist in the re-read table; a name that does
                        ' not exist throws here and the whole save is abandoned.
                        Select Case Dr1.Table.Columns.Item(.GetControlFromPosition(0, i).Text).DataType.Name.ToLower
                            Case "string"
                                ' Over-long text is cut to the column's maximum: with maxlen 5,
                                ' "Hydrant" is stored as "Hydra".
                                maxlen = GetColMaxLength(.GetControlFromPosition(0, i).Text, ds2)
                                If maxlen > -1 Then
                                    If o.Text.Length > maxlen Then
                                        Dr1.Item(.GetControlFromPosition(0, i).Text) = Mid(o.Text, 1, maxlen)
                                    Else
                                        Dr1.Item(.GetControlFromPosition(0, i).Text) = o.Text
                                    End If
                                Else
                                    Dr1.Item(.GetControlFromPosition(0, i).Text) = o.Text
                                End If
                            Case "datetime"
                                If IsDate(o.Text) Then
                                    Dr1.Item(.GetControlFromPosition(0, i).Text) = o.Text
                                End If

                            ' Numbers go through Val, and text-box values for other column types,
                            ' such as boolean, are not written.
                            Case "double", "single", "int32"
                                Dr1.Item(.GetControlFromPosition(0, i).Text) = Val(o.Text)

                        End Select
                        Continue For
                    ElseIf TypeOf (o) Is ComboBox Then
                        Dim cbo As ComboBox = CType(o, ComboBox)
                        If Not cbo.SelectedItem Is Nothing Then
                            ' A selected entry stores its value rather than the display text.
                            Dim cval As cValue = CType(cbo.SelectedItem, cValue)
                            Select Case Dr1.Table.Columns.Item(.GetControlFromPosition(0, i).Text).DataType.Name.ToLower
                                Case "string"
                                    Dr1.Item(.GetControlFromPosition(0, i).Text) = cval.Value

                                    ' The same value also overwrites m_Ds row 0. tlClose_Click had
                                    ' already put the display text there, and it copies this row
                                    ' to the grid after the save, so the grid receives the stored
                                    ' value.
                                    dr(.GetControlFromPosition(0, i).Text) = cval.Value

                                    If .GetControlFromPosition(0, i).Text.ToLower = "reinspection" Then
                                        If g_GoProject.MapSyncType.ToLower = "gsms4" Then
                                            If tbl.ToLower = "vwconstructioninspection" Then
                                                If DataTableColumnExists(Dr1.Table, "reportdate") Then
                                                    If Not IsDBNull(Dr1.Item("reportdate")) And Not IsDBNull(Dr1.Item("linkid")) Then
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                Case "datetime"

                                Case "double", "single", "int32"
                                    Dr1.Item(.GetControlFromPosition(0, i).Text) = Val(cval.Value)
                                ' Only "yes"/"true" and "no"/"false" (any case) set a boolean
                                ' column; any other value leaves it as read.
                                Case "boolean"
                                    Select Case cval.Value.ToLower
                                        Case "yes", "true"
                                            Dr1.Item(.GetControlFromPosition(0, i).Text) = True
                                        Case "no", "false"
                                            Dr1.Item(.GetControlFromPosition(0, i).Text) = False

                                    End Select

                            End Select
                        Else

                            ' A typed value with no matching entry is cleaned before use, because
                            ' "," separates option entries and ";" separates value from display.
                            ' "A,B;C" becomes "AB_C", is stored, and then is appended to the
                            ' field's option list on the relate connection as ",AB_C;AB_C".
                            If Not cbo.Text = "" Then

                                'fix muti select bug
                                cbo.Text = cbo.Text.Replace(",", "")
                                cbo.Text = cbo.Text.Replace(";", "_")
                                Select Case Dr1.Table.Columns.Item(.GetControlFromPosition(0, i).Text).DataType.Name.ToLower
                                    Case "string"
                                        maxlen = GetColMaxLength(.GetControlFromPosition(0, i).Text, ds2)
                                        If maxlen > -1 Then
                                            If cbo.Text.Length > maxlen Then
                                                Dr1.Item(.GetControlFromPosition(0, i).Text) = Mid(cbo.Text, 1, maxlen)
                                            Else
                                                Dr1.Item(.GetControlFromPosition(0, i).Text) = cbo.Text
                                            End If
                                        Else
                                            Dr1.Item(.GetControlFromPosition(0, i).Text) = cbo.Text
                                        End If
                                    Case "datetime"
                                    Case "double", "single", "int32"
                                        Dr1.Item(.GetControlFromPosition(0, i).Text) = Val(cbo.Text)
                                    Case "boolean"

                                End Select
                                Dim mystr As String
                                Dim hr As Boolean
                                Dim hrd As Boolean
                                mystr = GetODBCFieldOption(m_Relate.CS, .GetControlFromPosition(0, i).Text, hr, hrd)
                                If cbo.Text.Length > 0 Then
                                    mystr = mystr & "," & cbo.Text & ";" & cbo.Text
                                    UpdateODBCFieldOption(m_Relate.CS, .GetControlFromPosition(0, i).Text, mystr)
                                End If
                            End If
                        End If

                    Else

                    End If
                Next

            End With

            ' lastupdated is always stamped with the local time, so the table must have that
            ' column or the save throws.
            Dr1.Item("lastupdated") = DateTime.Now

            dr.AcceptChanges()
            ' Only the adapter's DataSet is written; the earlier AcceptChanges on m_Ds does not
            ' affect which row is sent.
            da.Update(ds, tbl)

        Catch ex As Exception
            Throw
        End Try


    End Sub
    ''' <summary>
    ''' Saves the form's values keyed by muid_g, applying each editor's value to the re-read row in
    ''' the same way as UpdateRelateODBCLINKID. After the write it may add a history-tracking
    ''' record. Exceptions are rethrown to tlClose_Click.
    ''' </summary>
    Private Sub UpdateRelateODBC()

        Try
            Dim odbcCB As OdbcCommandBuilder
            Dim o As Control


            'Constant ODBC objects
            Dim cs As String = m_CS
            Dim tbl As String = m_Table

            Dim dr As DataRow = m_Ds.Tables(0).Rows(0)
            Dim muid_g As String = CStr(dr("muid_g"))
            ' The muid_g value is quote-doubled in both the adapter query and the schema query so
            ' both select the same row.
            Dim da As New OdbcDataAdapter("select * from " & tbl & " where muid_g = '" & muid_g.Replace("'", "''") & "'", New OdbcConnection(cs))

            Dim ds2 As DataSet = GetODBCDataSetSchema(m_CS, "select * from " & tbl & " where muid_g = '" & muid_g.Replace("'", "''") & "'", tbl)
            Dim ds As New DataSet
            da.Fill(ds, tbl)
            odbcCB = New OdbcCommandBuilder(da)
            odbcCB.QuotePrefix = "["
            odbcCB.QuoteSuffix = "]"

            'Get DataRow
            Dim Dr1 As DataRow = ds.Tables(0).Rows(0)

            'For Each object
            With TableLayoutPanel1
                For i As Integer = 0 To .RowCount - 1
                    Dim maxlen As Integer = -1
                    o = .GetControlFromPosition(1, i)
                    If TypeOf (o) Is CheckBox Then
                        Continue For
                    ElseIf TypeOf (o) Is DateTimePicker Then

                        Dim dt As DateTimePicker = CType(o, DateTimePicker)
                        If Not IsDBNull(dt.Value) Then
                            If IsDate(dt.Value) Then
                                Dr1.Item(.GetControlFromPosition(0, i).Text) = dt.Value
                            End If
                        End If
                        Continue For
                    ElseIf TypeOf (o) Is TextBox Then
                        Dim txt As TextBox = CType(o, TextBox)
                        Select Case Dr1.Table.Columns.Item(.GetControlFromPosition(0, i).Text).DataType.Name.ToLower
                            Case "string"
                                maxlen = GetColMaxLength(.GetControlFromPosition(0, i).Text, ds2)
                                If maxlen > -1 Then
                                    If o.Text.Length > maxlen Then
                                        Dr1.Item(.GetControlFromPosition(0, i).Text) = Mid(o.Text, 1, maxlen)
                                    Else
                                        Dr1.Item(.GetControlFromPosition(0, i).Text) = o.Text
                                    End If
                                Else
                                    Dr1.Item(.GetControlFromPosition(0, i).Text) = o.Text
                                End If
                            Case "datetime"
                                If IsDate(o.Text) Then
                                    Dr1.Item(.GetControlFromPosition(0, i).Text) = o.Text
                                End If

                            Case "double", "single", "int32"
                                Dr1.Item(.GetControlFromPosition(0, i).Text) = Val(o.Text)

                        End Select
                        Continue For
                    ElseIf TypeOf (o) Is ComboBox Then
                        Dim cbo As ComboBox = CType(o, ComboBox)
                        If Not cbo.SelectedItem Is Nothing Then
                            Dim cval As cValue = CType(cbo.SelectedItem, cValue)
                            Select Case Dr1.Table.Columns.Item(.GetControlFromPosition(0, i).Text).DataType.Name.ToLower
                                Case "string"
                                    Dr1.Item(.GetControlFromPosition(0, i).Text) = cval.Value

                                    ' Mirrors the string value into m_Ds so the grid copy in
                                    ' tlClose_Click shows the stored value, not the display text.
                                    dr(.GetControlFromPosition(0, i).Text) = cval.Value

                                    If .GetControlFromPosition(0, i).Text.ToLower = "reinspection" Then
                                        If g_GoProject.MapSyncType.ToLower = "gsms4" Then
                                            If tbl.ToLower = "vwconstructioninspection" Then
                                                If DataTableColumnExists(Dr1.Table, "reportdate") Then
                                                    If Not IsDBNull(Dr1.Item("reportdate")) And Not IsDBNull(Dr1.Item("linkid")) Then
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                Case "datetime"

                                Case "double", "single", "int32"
                                    Dr1.Item(.GetControlFromPosition(0, i).Text) = Val(cval.Value)
                                Case "boolean"
                                    Select Case cval.Value.ToLower
                                        Case "yes", "true"
                                            Dr1.Item(.GetControlFromPosition(0, i).Text) = True
                                        Case "no", "false"
                                            Dr1.Item(.GetControlFromPosition(0, i).Text) = False

                                    End Select

                            End Select
                        Else

                            If Not cbo.Text = "" Then

                                'fix muti select bug
                                cbo.Text = cbo.Text.Replace(",", "")
                                ' Same cleaning as the linkid save: commas dropped, semicolons
                                ' turned into underscores, so the appended option entry keeps its
                                ' "value;display" form.
                                cbo.Text = cbo.Text.Replace(";", "_")
                                Select Case Dr1.Table.Columns.Item(.GetControlFromPosition(0, i).Text).DataType.Name.ToLower
                                    Case "string"
                                        maxlen = GetColMaxLength(.GetControlFromPosition(0, i).Text, ds2)
                                        If maxlen > -1 Then
                                            If cbo.Text.Length > maxlen Then
                                                Dr1.Item(.GetControlFromPosition(0, i).Text) = Mid(cbo.Text, 1, maxlen)
                                            Else
                                                Dr1.Item(.GetControlFromPosition(0, i).Text) = cbo.Text
                                            End If
                                        Else
                                            Dr1.Item(.GetControlFromPosition(0, i).Text) = cbo.Text
                                        End If
                                    Case "datetime"
                                    Case "double", "single", "int32"
                                        Dr1.Item(.GetControlFromPosition(0, i).Text) = Val(cbo.Text)
                                    Case "boolean"

                                End Select
                                Dim mystr As String
                                Dim hr As Boolean
                                Dim hrd As Boolean
                                mystr = GetODBCFieldOption(m_Relate.CS, .GetControlFromPosition(0, i).Text, hr, hrd)
                                If cbo.Text.Length > 0 Then
                                    mystr = mystr & "," & cbo.Text & ";" & cbo.Text
                                    UpdateODBCFieldOption(m_Relate.CS, .GetControlFromPosition(0, i).Text, mystr)
                                End If
                            End If
                        End If

                    Else

                    End If
                Next

            End With

            ' Stamped after all editors, so it overrides any lastupdated value taken from the
            ' form.
            Dr1.Item("lastupdated") = DateTime.Now

            dr.AcceptChanges()
            da.Update(ds, tbl)

            ' Tracking is added only after a successful write, only when the flag is set, and
            ' never for tables whose name contains "inspection". The name is passed lower-cased
            ' without "vw", so "vwHydrant" becomes "hydrant"; the returned flag is not acted on.
            If IsDalneRexCloudTracking Then
                If tbl.ToLower.Contains("inspection") Then
                Else

                    Dim odbc As New clsWorkFlows
                    Dim rctb As Boolean = odbc.AddCloudHistoryTrackingRecord(m_CS, tbl.ToLower.Replace("vw", ""), muid_g)
                    If rctb = True Then
                    End If
                    odbc = Nothing

                End If
            End If
        Catch ex As Exception
            Throw
        End Try


    End Sub
    ''' <summary>
    ''' Soft-deletes the row after a Yes/No prompt by setting flagdelete = 1, keyed by muid_g, or by
    ''' linkid when the history flag is set. The UPDATE goes to the GsGO_CS(False, "60") connection,
    ''' not m_CS. Close does not end this handler, so the layer clear below still runs, whether or
    ''' not the update succeeded.
    ''' </summary>
    Private Sub tlDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlDelete.Click

        'problem when using flagactive=0
        'when calling geolist if limits the records - so if you deactive record it does not show up.
        'we should use flagDelete = 1

        Dim sqlUpdate As String

        If ShowMessageGo(True, "Are you sure you want to delete this record?") Then
            Dim dr As DataRow = m_Ds.Tables(0).Rows(0)
            ' muid_g is read even in linkid mode, so a DBNull there throws before the prompt's
            ' choice is acted on.
            Dim muid_g As String = CStr(dr("muid_g"))
            Dim odbcWF As New clsWorkFlows
            sqlUpdate = "update " & m_Table & " set flagdelete = 1 where muid_g = '" & muid_g.Replace("'", "''") & "'"
            If IsDalneRexCloudHistory Then
                sqlUpdate = "update " & m_Table & _
                                            " set flagdelete = 1 where linkid = '" & _
                                            dr("linkid").ToString.Replace("'", "''") & "'"
            End If

            Dim rc As Boolean = odbcWF.UpdateODBCTable(GsGO_CS(False, "60"), m_Table, sqlUpdate)
            If rc Then
                m_flagDeleted = True
                Me.Close()
            End If
            odbcWF = Nothing

            Try
                Dim odbcAPI As New clsCloudAPI
                odbcAPI.ClearLayer(g_Form.txtWFSourceID.Text, m_Table.Replace("vw", "lyr"))
                odbcAPI = Nothing
            Catch ex As Exception
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Shows frmMessage modally and returns True unless it was cancelled. With argYesNo the buttons
    ''' read Yes and No; for plain error messages the return value is ignored by callers.
    ''' </summary>
    Private Function ShowMessageGo(ByVal argYesNo As Boolean, ByVal argMsg As String) As Boolean
        Dim frmMsg As New frmMessage
        Dim sendback As Boolean = False
        frmMsg.label1.Text = argMsg
        If argYesNo Then
            frmMsg.Button2.Text = "Yes"
            frmMsg.Button1.Text = "No"
        End If

        frmMsg.ShowDialog()
        If frmMsg.Cancel Then
            sendback = False
        Else
            sendback = True
        End If

        frmMsg.Dispose()
        frmMsg = Nothing
        Return sendback
    End Function

End Class
