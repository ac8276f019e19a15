Imports System.Data
Imports System.Drawing.Color
Imports System.Data.OleDb
Imports DotSpatial.Topology

Public Class frmAddTool
    Private m_DS As DataSet
    Private m_SQL As String = ""
    Private m_Table As String = "cwmapsync_e911.dbo.sample_structures"
    Friend Event ProcessRunning(ByVal argTrue As Boolean)
    Private Sub ClearSelectionLayer()
    End Sub
    ''' <summary>
    ''' Fields listed here are read-only in the attribute grid and skipped by UpdateAttributes. They
    ''' cover keys, geometry and audit fields, plus the name and number parts that are edited on the
    ''' other two tabs. The comparison is case-insensitive.
    ''' </summary>
    Friend Function FieldNameisProtected(argName As String) As Boolean
        Select Case argName.ToLower
            Case "muid_g", "objectid", "object_id", "oid", "gsid", "id", "created",
                "geometry", "shape", "shape_length", "lastupdate", "lastupdated",
                "xlong", "ylat", "x", "y", "lasteditor", _
                 "local_id",
                "fullname", "strdir", "strname", "strtype", "suffix", "lfrom", "lto", "rfrom", "rto", "flag_2",
                 "stnum", "street", "unit", "fulladdress", "fulladdressr"
                Return True
        End Select
        Return False
    End Function
    Friend Sub LoadTool()
        RaiseEvent ProcessRunning(True)
        Try
            Dim Settings As DataSet = modJaldeLix.GetODBCDataSet(modJaldeLix.g_CS, "select * from gsgosettings.dbo.am_settings where Setting_Name = '" & modJaldeLix.g_DB & ".XGStructures'", "e911_settings")
            ' Rows(0) throws when no settings row exists for this database. The Catch logs it, and
            ' m_Table keeps its previous value.
            m_Table = modJaldeLix.g_DB & ".dbo." & Settings.Tables(0).Rows(0).Item("setting_value")
            ClearSelectionLayer()
            m_SQL = "Select gsid, muid_g, stnum, street, unit, addtype, addcompliant, addvisible, fulladdress, fulladdressr, " & _
                " placename, strdir, strname, strtype, suffix, " & _
                " esn, community, " & _
                " xlong, ylat, " & _
                " lastupdated, lasteditor, flag_1, flag_2 "
            m_SQL += " from " & m_Table

            ClearSelectionLayer()
            If m_DS IsNot Nothing Then

                ' The old dataset is emptied before the reload replaces it.
                m_DS.Clear()
                m_DS = Nothing
            End If
            m_DS = modJaldeLix.GetODBCDataSet(modJaldeLix.g_CS, m_SQL, m_Table)
            FillRoadsList()

        Catch ex As Exception
            AddGsGOErr("frmAddTool", "LoadTool", ex.Message)
        End Try
        RaiseEvent ProcessRunning(True)
    End Sub
    Private Sub GetSegmentsbyRoadName(argName As String)
        Try
            ListView1.Items.Clear()
            Dim Cnt As Integer = 0
            Dim strName As String = ""
            Dim len As Double = 0
            Dim oReader As DataTableReader
            oReader = m_DS.CreateDataReader
            Do While oReader.Read
                ' Street names are matched without regard to letter case.
                If oReader("street").ToString.ToUpper = argName.ToUpper Then
                    ' Zero-padding makes the ascending text sort of the list match numeric order:
                    ' "00095" sorts before "00123", while "95" would sort after "123".
                    strName = oReader("stnum").ToString.PadLeft(5, "0")
                    Dim li As ListViewItem = ListView1.Items.Add(strName)
                    If Not IsDBNull(oReader("unit")) Then
                        strName = oReader("unit").ToString
                    Else
                        strName = ""
                    End If
                    li.SubItems.Add(strName)
                    strName = argName
                    li.SubItems.Add(strName)
                    li.Name = oReader("MUID_G")
                    li.ImageIndex = 0
                    ' Cnt counts every row read, not only matching ones, so Tag is the row's
                    ' position in m_DS.Tables(0). Every handler that indexes Rows(li.Tag) depends
                    ' on this.
                    li.Tag = Cnt
                    ' Every item starts checked, so "All Checked Addresses" covers the whole
                    ' street until items are unchecked.
                    li.Checked = True
                    If Not IsDBNull(oReader("flag_1")) Then
                        If oReader("flag_1").ToString.ToUpper = "REVIEW" Then
                            li.BackColor = Yellow
                        End If
                    End If
                End If
                ' Incremented outside the street test so the index stays aligned with the table
                ' even for rows of other streets.
                Cnt += 1
            Loop
            tlStatusCnt.Text = "C:" & ListView1.Items.Count.ToString
            tlStatusLength.Text = "L:" & Format(len, "0") & " Ft."
        Catch ex As Exception

        End Try
    End Sub
    Private Sub FillRoadsList(Optional argOnScreen As Boolean = False)
        Try
            Dim xStrings As New clsGSStrings
            ' A street goes into the combo only when xStrings.Add returns True.
            xStrings.Unique = True
            Dim blnAdd As Boolean = False
            Dim oReader As DataTableReader = m_DS.CreateDataReader
            ComboBox1.Items.Clear()
            ComboBox1.Text = ""
            ComboBox1.Sorted = True
            Do While oReader.Read

                blnAdd = False
                If Not IsDBNull(oReader("street")) Then
                    If argOnScreen = True Then

                    Else
                        blnAdd = True
                    End If
                    If blnAdd = True Then
                        ' The review filter is read only here, so toggling it takes effect at the
                        ' next LoadTool.
                        If tlFlagReview.Checked = True Then
                            If Not IsDBNull(oReader("flag_1")) Then
                                ' Matches "review" in any letter case.
                                If oReader("flag_1").ToString.ToLower = "review" Then
                                    If xStrings.Add(oReader("street")) Then
                                        ComboBox1.Items.Add(oReader("street"))
                                    End If
                                End If
                            End If
                        Else
                            If xStrings.Add(oReader("street")) Then
                                ComboBox1.Items.Add(oReader("street"))
                            End If
                        End If
                    End If
                End If
            Loop
        Catch ex As Exception

        End Try
    End Sub
    Private Sub AddSegmentstoSelection()
        Try

        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub
    Private Sub UpdateAttributes(argRowIndex As Integer)
        Try
            Dim oRows As DataRow
            oRows = m_DS.Tables(0).Rows(argRowIndex)
            ' ODBC placeholders are positional. The "@muid_g" name on the parameter is ignored, so
            ' parameter order must match the "?" order.
            Dim SQL As String = m_SQL & " where muid_g = ?"
            Dim DS As New DataSet
            Dim DA As New Odbc.OdbcDataAdapter
            DA.SelectCommand = New Odbc.OdbcCommand(SQL, New Odbc.OdbcConnection(g_CS))
            DA.SelectCommand.Parameters.AddWithValue("@muid_g", oRows("muid_g"))
            DA.Fill(DS, "xgstructures")
            ' The builder derives the UPDATE from this SELECT, which needs a key column in the
            ' result for DA.Update to work.
            Dim CB As Odbc.OdbcCommandBuilder = New Odbc.OdbcCommandBuilder(DA)
            Dim DT As DataTable = DS.Tables(0)
            ' Throws if no database row has this muid_g. The Catch shows the message and nothing
            ' is written.
            Dim TR As DataRow = DT.Rows(0)
            Dim fName As String
            Dim intRow As Integer
            With tLayoutEdit

                For intRow = 0 To .RowCount - 1
                    ' Column 0 holds the field name, put there by PopulateAttributes, and column 1
                    ' holds the edited value in the same row.
                    fName = .GetControlFromPosition(0, intRow).Text
                    ' Protected fields are never written from the grid, even though they are
                    ' displayed there.
                    If FieldNameisProtected(fName) = False Then
                        ' Text that the column's type cannot accept throws here, before DA.Update
                        ' runs.
                        TR(fName) = .GetControlFromPosition(1, intRow).Text
                        oRows(fName) = .GetControlFromPosition(1, intRow).Text
                    End If

                Next intRow
            End With
            TR("lastupdated") = DateTime.Now
            TR("lasteditor") = My.Computer.Name
            TR("flag_2") = "UPDATEATTR"
            oRows("lastupdated") = DateTime.Now
            oRows("lasteditor") = My.Computer.Name
            oRows("flag_2") = "UPDATEATTR"
            ' Marks the cached edits as already saved, so m_DS never sees them as pending changes.
            oRows.AcceptChanges()
            DA.Update(DS, "xgstructures")
            DS.Dispose()
            DS = Nothing
            MsgBox("Attributes Updated.")
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub
    Private Sub ClearAttributes()
        tLayoutEdit.Controls.Clear()
        ' RowCount must return to 0 because PopulateAttributes adds one row per column of the
        ' table.
        tLayoutEdit.RowCount = 0
        tLayoutEdit.ColumnCount = 0
        tLayoutEdit.ColumnCount = 3
        ' Resets the value column to a fixed narrow width. PopulateAttributes resizes it from the
        ' panel width.
        tLayoutEdit.ColumnStyles(1).SizeType = SizeType.Absolute
        tLayoutEdit.ColumnStyles(1).Width = 50
    End Sub
    Private Sub PopulateAttributes(argRowIndex As Integer)
        Dim fName As String
        Dim fType As String
        Try
            Dim TR As DataRow
            TR = m_DS.Tables(0).Rows(argRowIndex)

            With tLayoutEdit

                .AutoScroll = True

                ' Widens the value column to fill the panel after the 150 label column, the 20
                ' column and some margin. For example, a width of 503 gives 323.
                .ColumnStyles(1).Width = .Width - 180
                ' Kept hidden while rows are added so the layout is not redone for every control.
                .Visible = False

                Dim a As Integer
                For a = 0 To m_DS.Tables(0).Columns.Count - 1
                    If m_DS.Tables(0).Columns(a).DataType Is GetType(String) Then
                        fType = "text"
                    ElseIf m_DS.Tables(0).Columns(a).DataType Is GetType(DateTime) Then
                        fType = "date"
                    ElseIf m_DS.Tables(0).Columns(a).DataType Is GetType([Object]) Then
                        fType = "object'"
                    Else
                        fType = "number"
                    End If
                    fName = m_DS.Tables(0).Columns(a).Caption
                    .RowCount = .RowCount + 1

                    ' flag_1 and flagdelete get fixed-choice combos; every other field gets an
                    ' upper-casing text box.
                    Select Case fName.ToLower
                        Case "flag_1"
                            Dim txt As New ComboBox
                            txt.Items.Add("OK")
                            txt.Items.Add("REVIEW")
                            If Not IsDBNull(TR(a)) Then
                                If Not TR(a) Is Nothing Then
                                    Select Case fType
                                        Case "text", "number", "date"
                                            txt.Text = TR(a).ToString
                                    End Select
                                End If
                            End If
                            txt.Dock = DockStyle.Top
                            txt.Visible = True

                            If FieldNameisProtected(fName) Then
                                txt.Enabled = False
                                txt.BackColor = Color.DarkGray
                            End If
                            .Controls.Add(txt, 1, .RowCount - 1)
                        Case "flagdelete"
                            Dim txt As New ComboBox
                            txt.Items.Add("0")
                            txt.Items.Add("1")
                            If Not IsDBNull(TR(a)) Then
                                If Not TR(a) Is Nothing Then
                                    Select Case fType
                                        Case "text", "number", "date"
                                            txt.Text = TR(a).ToString
                                    End Select
                                End If
                            End If
                            txt.Dock = DockStyle.Top
                            txt.Visible = True

                            If FieldNameisProtected(fName) Then
                                txt.Enabled = False
                                txt.BackColor = Color.DarkGray
                            End If
                            .Controls.Add(txt, 1, .RowCount - 1)
                        Case Else
                            Dim txt As New TextBox
                            txt.CharacterCasing = CharacterCasing.Upper
                            If Not IsDBNull(TR(a)) Then
                                If Not TR(a) Is Nothing Then
                                    Select Case fType
                                        Case "text", "number", "date"
                                            txt.Text = TR(a).ToString
                                        Case Else
                                            ' Non-text, non-number, non-date values show the
                                            ' literal "object", not their content.
                                            txt.Text = "object"
                                    End Select
                                End If
                            End If
                            txt.Dock = DockStyle.Top
                            txt.Visible = True

                            If FieldNameisProtected(fName) Then
                                txt.ReadOnly = True
                                txt.BackColor = Color.DarkGray
                            End If

                            .Controls.Add(txt, 1, .RowCount - 1)

                    End Select
                    ' Added after the editor but into the same row, so placement does not depend
                    ' on this order.
                    Dim lbl As New TextBox
                    lbl.ReadOnly = True
                    lbl.Text = fName
                    lbl.BackColor = LightGray
                    lbl.Visible = True
                    lbl.Dock = DockStyle.Top
                    .Controls.Add(lbl, 0, .RowCount - 1)

                Next

                .Visible = True
            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ClearStNumTab()

        txtSTNUM.Text = ""
        txtUNIT.Text = ""
        txtPLACENAME.Text = ""
        txtADDTYPE.Text = ""
        chkCompliant.Checked = False
        chkVisible.Checked = False
        butUpdateNum.Enabled = False

    End Sub
    Private Sub ClearRoadNameTab()

        txtSTRDIR.Text = ""
        txtSTRNAME.Text = ""
        txtSTRTYPE.Text = ""
        txtSUFFIX.Text = ""
        txtCOMML.Text = ""
        txtESNL.Text = ""

        RadioButton1.Checked = True
        butUpdateName.Enabled = False

    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Cursor = Cursors.WaitCursor
        ClearSelectionLayer()
        ' Tabs are cleared before the new street loads so values from the previous street cannot
        ' be posted to it.
        ClearRoadNameTab()
        ClearStNumTab()
        ClearAttributes()
        GetSegmentsbyRoadName(ComboBox1.SelectedItem)
        AddSegmentstoSelection()
        Cursor = Cursors.Default
        g_Form.Cursor = Cursors.Default

    End Sub
    Private Sub tlOnScreen_Click(sender As System.Object, e As System.EventArgs) Handles tlOnScreen.Click
        LoadTool()
        FillRoadsList(True)

    End Sub
    Private Sub tlRefreshRoads_Click(sender As System.Object, e As System.EventArgs) Handles tlRefreshRoads.Click
        LoadTool()

        Cursor = Cursors.Default
        g_Form.Cursor = Cursors.Default

    End Sub
    Private Sub FillRoadNameTab(argRowIndex As Integer)
        Try
            Dim oRow As DataRow
            oRow = m_DS.Tables(0).Rows(argRowIndex)
            If Not IsDBNull(oRow("flag_1")) Then
                cboFlag.Text = oRow("flag_1").ToString.ToUpper
            Else
                cboFlag.Text = ""
            End If
            If Not IsDBNull(oRow("strdir")) Then
                txtSTRDIR.Text = oRow("strdir")
            Else
                txtSTRDIR.Text = ""
            End If
            If Not IsDBNull(oRow("strname")) Then
                txtSTRNAME.Text = oRow("strname")
            Else
                txtSTRNAME.Text = ""
            End If
            If Not IsDBNull(oRow("strtype")) Then
                txtSTRTYPE.Text = oRow("strtype")
            Else
                txtSTRTYPE.Text = ""
            End If
            If Not IsDBNull(oRow("suffix")) Then
                txtSUFFIX.Text = oRow("suffix")
            Else
                txtSUFFIX.Text = ""
            End If
            If Not IsDBNull(oRow("esn")) Then
                txtESNL.Text = oRow("esn")
            Else
                txtESNL.Text = ""
            End If

            ' When no name part is stored, all four parts are filled by splitting the full street
            ' value instead.
            If txtSTRNAME.Text = "" Then
                Dim nameAbbr As New clsNameAbbr
                Dim stAddr As clsNameAbbr.StandardAddress = nameAbbr.SplitAddress(oRow("street"))
                txtSTRDIR.Text = stAddr.StrDir
                txtSTRNAME.Text = stAddr.StrName
                txtSTRTYPE.Text = stAddr.StrType
                txtSUFFIX.Text = stAddr.StrPostDir
            End If

            If Not IsDBNull(oRow("community")) Then
                txtCOMML.Text = oRow("community")
            Else
                txtCOMML.Text = ""
            End If

            butUpdateName.Enabled = True
        Catch ex As Exception

        End Try
    End Sub
    Private Sub FillStNumTab(argRowIndex As Integer)
        Try
            Dim oRow As DataRow
            oRow = m_DS.Tables(0).Rows(argRowIndex)
            If Not IsDBNull(oRow("placename")) Then
                txtPLACENAME.Text = oRow("placename").ToString.ToUpper
            Else
                txtPLACENAME.Text = ""
            End If

            If Not IsDBNull(oRow("stnum")) Then
                txtSTNUM.Text = oRow("stnum")
            Else
                ' A null number shows as "0". butUpdateNum would write that back as 0.
                txtSTNUM.Text = "0"
            End If
            If Not IsDBNull(oRow("unit")) Then
                txtUNIT.Text = oRow("unit")
            Else
                txtUNIT.Text = ""
            End If

            If Not IsDBNull(oRow("addtype")) Then
                txtADDTYPE.Text = oRow("addtype")
            Else
                txtADDTYPE.Text = ""
            End If

            chkVisible.Checked = False
            If Not IsDBNull(oRow("addvisible")) Then
                ' Only "YES", in any letter case, checks the box; any other value or null leaves
                ' it unchecked. Saving writes back only "YES" or "NO".
                If oRow("addvisible").ToString.ToUpper = "YES" Then
                    chkVisible.Checked = True
                End If
            End If

            chkCompliant.Checked = False
            If Not IsDBNull(oRow("addcompliant")) Then
                If oRow("addcompliant").ToString.ToUpper = "YES" Then
                    chkCompliant.Checked = True
                End If
            End If

            butUpdateNum.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetFeatureVisible(argRowIndex As Integer, argVisible As Boolean)
        Try
        Catch ex As Exception
        End Try
    End Sub
    Private Sub tlAutoZoom_CheckedChanged(sender As Object, e As System.EventArgs) Handles tlAutoZoom.CheckedChanged
        Dim chk As Integer = 0
        ' The Options button shows its image whenever any option is checked and text only when
        ' none are.
        For Each t As ToolStripMenuItem In tlOptions.DropDownItems
            If t.Checked = True Then
                chk = 1
            End If
        Next
        If chk = 0 Then
            tlOptions.DisplayStyle = ToolStripItemDisplayStyle.Text
        Else
            tlOptions.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End If
    End Sub

    Private Sub tlFlagReview_CheckedChanged(sender As Object, e As System.EventArgs) Handles tlFlagReview.CheckedChanged
        Dim chk As Integer = 0
        For Each t As ToolStripMenuItem In tlOptions.DropDownItems
            If t.Checked = True Then
                chk = 1
            End If
        Next
        If chk = 0 Then
            tlOptions.DisplayStyle = ToolStripItemDisplayStyle.Text
        Else
            tlOptions.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End If
    End Sub
    Private Sub ListView1_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        SetFeatureVisible(ListView1.Items(e.Index).Tag, e.NewValue)
    End Sub
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        If ListView1.Tag IsNot Nothing Then
            Dim li As ListViewItem = ListView1.Tag
            li.ImageIndex = 0
            ListView1.Tag = Nothing
        End If
        If ListView1.SelectedItems.Count > 0 Then
            Dim li As ListViewItem
            li = ListView1.SelectedItems(0)
            If li IsNot Nothing Then
                Dim oRows As System.Data.DataRow
                oRows = m_DS.Tables(0).Rows(li.Tag)

                ' ListView1.Tag remembers the marked item so the next selection can put its image
                ' back to 0 first. This keeps at most one item at ImageIndex 1.
                ListView1.Tag = li
                li.ImageIndex = 1
                MarkSegment(oRows("muid_g"))

                FillRoadNameTab(li.Tag)
                FillStNumTab(li.Tag)
                ClearAttributes()
                PopulateAttributes(li.Tag)

            End If
        End If
    End Sub
    Private Sub MarkSegment(argMUIDG As String)
        Try
        Catch ex As Exception

        End Try
    End Sub
    Private Function GetCheckedListSQL(Optional argSelectedOnly As Boolean = False) As String
        Try
            Dim SQL As String = m_SQL & " where "
            Dim found As Boolean = False

            For Each li As ListViewItem In ListView1.Items
                If argSelectedOnly Then
                    ' ImageIndex 1 marks the one item chosen in ListView1_SelectedIndexChanged.
                    ' This is the selected-only filter, separate from the check boxes.
                    If li.ImageIndex = 1 Then
                        Dim oRows As System.Data.DataRow
                        oRows = m_DS.Tables(0).Rows(li.Tag)
                        SQL += "gsid = " & oRows("gsid") & " or "
                        found = True

                    End If
                Else
                    If li.Checked Then
                        Dim oRows As System.Data.DataRow
                        oRows = m_DS.Tables(0).Rows(li.Tag)
                        SQL += "gsid = " & oRows("gsid") & " or "
                        found = True
                    End If
                End If

            Next
            ' Strips the trailing " or " (four characters). For example "... where gsid = 12 or
            ' gsid = 15 or " becomes "... where gsid = 12 or gsid = 15". When nothing matched,
            ' this cuts into " where " instead, but that text is thrown away just below.
            SQL = SQL.Remove(SQL.Length - 4)
            If found = False Then
                SQL = ""
            End If
            Return SQL

        Catch ex As Exception

        End Try
        Return ""
    End Function
    Private Sub butUpdateName_Click(sender As System.Object, e As System.EventArgs) Handles butUpdateName.Click
        Try
            ' RadioButton1 ("Selected Address") limits the update to the marked item. Otherwise
            ' every checked item in the list is updated.
            Dim SQL As String = GetCheckedListSQL(RadioButton1.Checked)
            If SQL = "" Then
                MsgBox("Problem occurred in creating SQL statement")
                Exit Sub
            End If

            butUpdateName.Enabled = False
            Dim DS As New DataSet
            Dim DA As New Odbc.OdbcDataAdapter
            DA.SelectCommand = New Odbc.OdbcCommand(SQL, New Odbc.OdbcConnection(g_CS))
            DA.Fill(DS, "xgstructures")
            Dim CB As Odbc.OdbcCommandBuilder = New Odbc.OdbcCommandBuilder(DA)
            Dim DT As DataTable = DS.Tables(0)
            Dim TR As DataRow
            Dim strName As String = ""
            Dim intStNum As Integer = 0

            ' Each join is trimmed so empty parts leave no stray spaces. For example "N" + "MAIN"
            ' + "ST" + "" gives "N MAIN ST", and with no STRDIR it gives "MAIN ST".
            strName = txtSTRNAME.Text & " " & txtSTRTYPE.Text
            strName = strName.Trim
            strName = strName & " " & txtSUFFIX.Text
            strName = strName.Trim
            strName = txtSTRDIR.Text & " " & strName
            strName = strName.Trim


            For Each TR In DT.Rows
                If Not IsDBNull(TR("stnum")) Then
                    intStNum = TR("stnum")
                Else
                    ' A null stnum is written as 0, giving fulladdress "0 N MAIN ST" and
                    ' fulladdressr "N MAIN ST 0".
                    intStNum = 0
                End If
                TR("street") = strName
                TR("fulladdress") = intStNum.ToString & " " & strName
                TR("fulladdressr") = strName & " " & intStNum.ToString
                TR("strtype") = txtSTRTYPE.Text
                TR("strname") = txtSTRNAME.Text
                TR("strdir") = txtSTRDIR.Text
                TR("suffix") = txtSUFFIX.Text
                TR("esn") = txtESNL.Text
                TR("community") = txtCOMML.Text
                TR("lastupdated") = DateTime.Now
                TR("lasteditor") = My.Computer.Name
                TR("flag_1") = cboFlag.Text
                TR("flag_2") = "UPDATENAME"
            Next

            ' Only the database rows change here. m_DS keeps the old street until LoadTool reloads
            ' it, and the list is emptied so stale items cannot be edited.
            DA.Update(DS, "xgstructures")
            MsgBox("Update Completed")
            ListView1.Items.Clear()
            ClearRoadNameTab()


            butUpdateName.Enabled = True
        Catch ex As Exception
            MsgBox("Update Failed. " & ex.Message)
            butUpdateName.Enabled = True
        End Try
    End Sub
    Private Sub butUpdateNum_Click(sender As System.Object, e As System.EventArgs) Handles butUpdateNum.Click
        Try

            Dim row As System.Data.DataRow
            ' Throws when nothing is selected; the Catch below reports it as a failed update.
            row = m_DS.Tables(0).Rows(ListView1.SelectedItems(0).Tag)

            ' Only the item marked with ImageIndex 1 is fetched, whatever the check boxes say.
            Dim SQL As String = GetCheckedListSQL(True)
            butUpdateNum.Enabled = False
            Dim DS As New DataSet
            Dim DA As New Odbc.OdbcDataAdapter
            DA.SelectCommand = New Odbc.OdbcCommand(SQL, New Odbc.OdbcConnection(g_CS))
            DA.Fill(DS, "xgstructures")
            Dim CB As Odbc.OdbcCommandBuilder = New Odbc.OdbcCommandBuilder(DA)
            Dim DT As DataTable = DS.Tables(0)
            Dim TR As DataRow
            Dim strName As String = ""
            Dim intStNum As Integer = 0
            Dim li As ListViewItem
            For Each TR In DT.Rows

                ' Val takes only the leading number: "12A" gives 12, and "" or "A" gives 0.
                intStNum = Val(txtSTNUM.Text)
                TR("stnum") = intStNum
                ' The cached row is updated too, so the list and the tabs show the new values
                ' without a reload. AcceptChanges keeps these edits from looking pending in m_DS.
                row("stnum") = intStNum
                TR("unit") = txtUNIT.Text
                row("unit") = txtUNIT.Text
                TR("addtype") = txtADDTYPE.Text
                row("addtype") = txtADDTYPE.Text
                TR("placename") = txtPLACENAME.Text
                row("placename") = txtPLACENAME.Text
                If chkVisible.Checked Then
                    TR("addvisible") = "YES"
                    row("addvisible") = "YES"
                Else
                    TR("addvisible") = "NO"
                    row("addvisible") = "NO"
                End If
                If chkCompliant.Checked Then
                    TR("addcompliant") = "YES"
                    row("addcompliant") = "YES"
                Else
                    TR("addcompliant") = "NO"
                    row("addcompliant") = "NO"
                End If
                TR("lastupdated") = DateTime.Now
                TR("lasteditor") = My.Computer.Name
                TR("flag_2") = "UPDATESTNUM"
                row.AcceptChanges()
                li = ListView1.SelectedItems(0)
                li.Text = row("stnum").ToString.PadLeft(5, "0")
                li.SubItems(1).Text = row("unit")
                li = Nothing
            Next

            DA.Update(DS, "xgstructures")
            MsgBox("Update Completed")
            butUpdateNum.Enabled = True
        Catch ex As Exception
            MsgBox("Update Failed. " & ex.Message)
            butUpdateNum.Enabled = True
        End Try

    End Sub
    Private Sub tlStripUpdate_Click(sender As System.Object, e As System.EventArgs) Handles tlStripUpdate.Click
        Try
            If ListView1.SelectedItems.Count > 0 Then
                UpdateAttributes(ListView1.SelectedItems(0).Tag)
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
