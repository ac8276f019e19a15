' Shows and edits road segment records held in the form's shared dataset m_DS, and writes changes
' back to the roadslayer table over ODBC. The list views carry row indexes into m_DS.Tables(0) in
' each item's Tag, and the attribute panel, road-name tab and SQL builders read field values
' through those indexes. The write-back routines each open their own adapter and
' OdbcCommandBuilder on the connection string g_CS, change one fetched row and call Update.
' UpdateRangeSingle then mirrors the new ranges into both list views and into m_DS, so the grid
' matches the database without a reload.
Imports System.Data.Odbc
Imports GeoidHeights
Imports GMap.NET
Imports GMap.NET.WindowsForms.Markers
Imports GMap.NET.Core

Partial Public Class frmRoadsTool
    Inherits System.Windows.Forms.Form

#Region "Variables"

#End Region

#Region "Functions"

    ''' <summary>
    ''' Builds one layout row per column of m_DS.Tables(0) for the record at argRowIndex: a
    ''' read-only caption box in column 0 and an editor in column 1. Rows are appended to whatever
    ''' the panel already holds, because RowCount only grows and nothing here clears existing
    ''' controls. Any exception is swallowed; if one happens inside the loop, the panel stays hidden
    ''' with only the rows added so far.
    ''' </summary>
    Private Sub PopulateAttributes(ByVal argRowIndex As Integer)
        Dim fieldKind As String
        Dim fieldName As String
        Dim i As Integer
        Dim tempLabel As TextBox
        Dim tCombobox As ComboBox
        Dim dr As DataRow
        Dim temptextbox As TextBox
        Try
            dr = m_DS.Tables(0).Rows(argRowIndex)
            With tLayoutEdit
                .AutoScroll = True
                ' Gives the value column the panel's width less 180, which leaves that much room
                ' for the caption column.
                .ColumnStyles(1).Width = .Width - 180
                ' The panel stays hidden while controls are added and is shown again only after
                ' the loop.
                .Visible = False
                For i = 0 To m_DS.Tables(0).Columns.Count - 1
                    ' Maps the column's .NET type to a kind: String is text, Date is date, Object
                    ' gets its own tag, and every other type (numeric, Boolean and the rest)
                    ' counts as number.
                    If m_DS.Tables(0).Columns(i).DataType Is GetType(String) Then
                        fieldKind = "text"
                    ElseIf m_DS.Tables(0).Columns(i).DataType Is GetType(Date) Then
                        fieldKind = "date"
                    ElseIf m_DS.Tables(0).Columns(i).DataType Is GetType(Object) Then
                        fieldKind = "object'"
                    Else
                        fieldKind = "number"
                    End If
                    fieldName = m_DS.Tables(0).Columns(i).Caption
                    ' Each field adds one row, so the new controls go into index RowCount - 1.
                    .RowCount = .RowCount + 1
                    Select Case fieldName.ToLower
                        ' The flag_1 field is edited through a combo box offering OK and REVIEW
                        ' instead of a free text box.
                        Case "flag_1"
                            tCombobox = New ComboBox
                            tCombobox.Items.Add("OK")
                            tCombobox.Items.Add("REVIEW")
                            If Not IsDBNull(dr(i)) Then
                                If dr(i) IsNot Nothing Then
                                    ' Only text, number and date kinds fill the combo; a value of
                                    ' the Object kind leaves it blank.
                                    Select Case fieldKind
                                        Case "text"
                                            tCombobox.Text = dr(i).ToString
                                        Case "number"
                                            tCombobox.Text = dr(i).ToString
                                        Case "date"
                                            tCombobox.Text = dr(i).ToString
                                    End Select
                                End If
                            End If
                            tCombobox.Dock = DockStyle.Top
                            tCombobox.Visible = True
                            ' Protected fields stay visible but are disabled and greyed, so they
                            ' cannot be changed.
                            If FieldNameisProtected(fieldName) Then
                                tCombobox.Enabled = False
                                tCombobox.BackColor = Color.DarkGray
                            End If
                            .Controls.Add(tCombobox, 1, .RowCount - 1)

                        Case Else
                            temptextbox = New TextBox
                            ' Free-text values are forced to upper case as the user types.
                            temptextbox.CharacterCasing = CharacterCasing.Upper
                            If Not IsDBNull(dr(i)) Then
                                If dr(i) IsNot Nothing Then
                                    Select Case fieldKind
                                        Case "text"
                                            temptextbox.Text = dr(i).ToString
                                        Case "number"
                                            temptextbox.Text = dr(i).ToString
                                        Case "date"
                                            temptextbox.Text = dr(i).ToString
                                        ' A column of the Object kind shows the placeholder word
                                        ' object instead of its value.
                                        Case Else
                                            temptextbox.Text = "object"
                                    End Select
                                End If
                            End If
                            temptextbox.Dock = DockStyle.Top
                            temptextbox.Visible = True
                            If FieldNameisProtected(fieldName) Then
                                ' Protected text fields become read-only rather than disabled, so
                                ' their text can still be selected and copied.
                                temptextbox.ReadOnly = True
                                temptextbox.BackColor = Color.DarkGray
                            End If
                            .Controls.Add(temptextbox, 1, .RowCount - 1)
                    End Select
                    ' The caption is a read-only TextBox without a tab stop, so Tab moves only
                    ' between editable value controls.
                    tempLabel = New TextBox
                    tempLabel.ReadOnly = True
                    tempLabel.Text = fieldName

                    tempLabel.BackColor = Color.LightGray
                    tempLabel.Visible = True
                    tempLabel.Dock = DockStyle.Top
                    tempLabel.TabStop = False
                    .Controls.Add(tempLabel, 0, .RowCount - 1)
                Next
                .Visible = True
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Empties the range tab and its second list, and sets the order indicator to FAILED on red.
    ''' </summary>
    Private Sub ClearRangeTab()
        ListView2.Items.Clear()
        ListView2.Tag = Nothing
        txtLUnit.Text = ""
        txtRUnit.Text = ""
        TxtLength.Text = ""
        txtLF.Text = ""
        txtLT.Text = ""
        txtCalcLT.Text = ""
        txtCalcRT.Text = ""
        txtRT.Text = ""
        txtRF.Text = ""
        txtOrder.Text = "FAILED"
        txtOrder.BackColor = Color.Red
    End Sub

    ''' <summary>
    ''' Resets the road-name tab. The update button stays disabled until FillRoadNameTab has loaded
    ''' a record.
    ''' </summary>
    Private Sub ClearRoadNameTab()
        txtSTRDIR.Text = ""
        txtSTRNAME.Text = ""
        txtSTRTYPE.Text = ""
        txtSUFFIX.Text = ""
        txtCOMML.Text = ""
        txtCOMMR.Text = ""
        txtESNL.Text = ""
        txtESNR.Text = ""
        cboFlag.Text = ""
        txtZipL.Text = ""
        txtZipR.Text = ""
        RadioButton1.Checked = True
        butUpdateName.Enabled = False
    End Sub

    ''' <summary>
    ''' Copies the name, ESN, community and ZIP columns of one m_DS row into the road-name tab,
    ''' showing DBNull as empty text. Every named column must exist, because a missing one throws;
    ''' the exception is swallowed before the update button is enabled.
    ''' </summary>
    Private Sub FillRoadNameTab(ByVal argRowindex As Integer)
        Dim tdr As DataRow
        Try
            tdr = m_DS.Tables(0).Rows(argRowindex)
            If Not IsDBNull(tdr.Item("flag_1")) Then
                ' The flag is shown in upper case, so mixed-case stored values look the same in
                ' the box.
                cboFlag.Text = tdr.Item("flag_1").ToString.ToUpper
            Else
                cboFlag.Text = ""
            End If
            If Not IsDBNull(tdr.Item("strdir")) Then
                txtSTRDIR.Text = CStr(tdr.Item("strdir"))
            Else
                txtSTRDIR.Text = ""
            End If
            If Not IsDBNull(tdr.Item("strname")) Then
                txtSTRNAME.Text = CStr(tdr.Item("strname"))
            Else
                txtSTRNAME.Text = ""
            End If
            If Not IsDBNull(tdr.Item("strtype")) Then
                txtSTRTYPE.Text = CStr(tdr.Item("strtype"))
            Else
                txtSTRTYPE.Text = ""
            End If
            If Not IsDBNull(tdr.Item("suffix")) Then
                txtSUFFIX.Text = CStr(tdr.Item("suffix"))
            Else
                txtSUFFIX.Text = ""
            End If
            If Not IsDBNull(tdr.Item("esn_l")) Then
                txtESNL.Text = CStr(tdr.Item("esn_l"))
            Else
                txtESNL.Text = ""
            End If
            If Not IsDBNull(tdr.Item("esn_r")) Then
                txtESNR.Text = CStr(tdr.Item("esn_r"))
            Else
                txtESNR.Text = ""
            End If
            If Not IsDBNull(tdr.Item("comm_l")) Then
                txtCOMML.Text = CStr(tdr.Item("comm_l"))
            Else
                txtCOMML.Text = ""
            End If
            If Not IsDBNull(tdr.Item("comm_r")) Then
                txtCOMMR.Text = CStr(tdr.Item("comm_r"))
            Else
                txtCOMMR.Text = ""
            End If
            If Not IsDBNull(tdr.Item("zip_l")) Then
                txtZipL.Text = CStr(tdr.Item("zip_l"))
            Else
                txtZipL.Text = ""
            End If
            If Not IsDBNull(tdr.Item("zip_r")) Then
                txtZipR.Text = CStr(tdr.Item("zip_r"))
            Else
                txtZipR.Text = ""
            End If
            ' The button is enabled only after every field has loaded without an exception.
            butUpdateName.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub MarkSegment(ByVal argMUIDG As String)

    End Sub

#End Region

#Region "Roadstool Tab"

    ''' <summary>
    ''' Reloads the tool, then fills the road list; the True argument is specific to FillRoadsList.
    ''' </summary>
    Private Sub tlOnScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlOnScreen.Click
        LoadTool()
        FillRoadsList(True)
    End Sub

    Private Sub tlRefreshRoads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlRefreshRoads.Click
        LoadTool()
    End Sub

    Private Sub tlUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlUncheckAll.Click
        For Each LVI As ListViewItem In ListView1.Items
            LVI.Checked = False
        Next
    End Sub

    Private Sub tlCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlCheckAll.Click
        For Each LVI As ListViewItem In ListView1.Items
            LVI.Checked = True
        Next
    End Sub

    ''' <summary>
    ''' Returns m_SQL with a WHERE clause that ORs the gsid of each chosen list item, or an empty
    ''' string when nothing is chosen or an error occurs. By default an item counts when its
    ''' checkbox is ticked; with argSelectedOnly, an item counts when its ImageIndex is 1, whatever
    ''' its check state.
    ''' </summary>
    Private Function GetCheckedListSQL(Optional ByVal argSelectedOnly As Boolean = False) As String
        Dim tWhereClause As String
        Dim hasRows As Boolean
        Dim dr As DataRow


        Try
            tWhereClause = m_SQL & " where "
            hasRows = False
            For Each LVI As ListViewItem In ListView1.Items
                If argSelectedOnly Then
                    If LVI.ImageIndex = 1 Then
                        ' The item's Tag holds its row index in m_DS.Tables(0), which is where the
                        ' gsid is read.
                        dr = m_DS.Tables(0).Rows(CInt(LVI.Tag))
                        ' The gsid is added to the text without quotes, so it is treated as a
                        ' numeric value in SQL.
                        tWhereClause = tWhereClause & "gsid = " & dr.Item("gsid") & " or "
                        hasRows = True
                    End If
                Else
                    If LVI.Checked = True Then
                        dr = m_DS.Tables(0).Rows(CInt(LVI.Tag))
                        tWhereClause = tWhereClause & "gsid = " & dr.Item("gsid") & " or "
                        hasRows = True
                    End If
                End If


            Next
            ' Drops the trailing " or ", for example "... where gsid = 5 or gsid = 9 or " becomes
            ' "... where gsid = 5 or gsid = 9". When no item was added, this trim cuts into "
            ' where ", but that text is then replaced with an empty string.
            tWhereClause = tWhereClause.Remove(tWhereClause.Length - 4)
            If hasRows = False Then
                tWhereClause = ""
            End If
            GetCheckedListSQL = tWhereClause
        Catch ex As Exception
            GetCheckedListSQL = ""
        End Try
    End Function

    ''' <summary>
    ''' Like GetCheckedListSQL but includes every item in ListView1 in list order, whatever its
    ''' checked or image state.
    ''' </summary>
    Private Function GetOrderedListSQL() As String
        Dim tWhereClause As String
        Dim hasRows As Boolean
        Dim dr As DataRow
        Try
            tWhereClause = m_SQL & " where "
            hasRows = False
            For Each LVI As ListViewItem In ListView1.Items
                dr = m_DS.Tables(0).Rows(CInt(LVI.Tag))
                tWhereClause = tWhereClause & "gsid = " & dr.Item("gsid") & " or "
                hasRows = True

            Next
            tWhereClause = tWhereClause.Remove(tWhereClause.Length - 4)
            If Not hasRows Then
                tWhereClause = ""
            End If
            GetOrderedListSQL = tWhereClause

        Catch ex As Exception
            GetOrderedListSQL = ""
        End Try
    End Function

    ''' <summary>
    ''' Reverses the vertex order of one segment's polyline in the database. The row is fetched by
    ''' the gsid of m_DS row argRw, its geometry is parsed into points and reversed, and the points
    ''' are written back as polyline XML along with an edit stamp.
    ''' </summary>
    Private Sub ReverseSegment(ByVal argRw As Integer)
        Try

            Dim tdr As DataRow
            Dim dr As DataRow
            Dim tSQL As String
            Dim daMDBRanges As OdbcDataAdapter
            Dim dSMDBRanges As DataSet
            Dim tcb As OdbcCommandBuilder
            Dim dtMDBRanges As DataTable
            Dim tByteArr As clsToByteArray
            Dim tMpoints As PointF()

            tdr = m_DS.Tables(0).Rows(argRw)
            tSQL = "select gsid, fullname, geometry, lastupdated, lasteditor from roadslayer where gsid = ?"
            If tSQL = "" Then
                MsgBox("Problem occurred in creating SQL statement")
                Exit Sub
            End If
            dSMDBRanges = New DataSet
            daMDBRanges = New OdbcDataAdapter
            ' The ? is a positional ODBC parameter, filled by the single value added next; the
            ' parameter name is not used for matching.
            daMDBRanges.SelectCommand = New OdbcCommand(tSQL, New OdbcConnection(g_CS))
            daMDBRanges.SelectCommand.Parameters.AddWithValue("gsid", tdr.Item("gsid"))
            daMDBRanges.Fill(dSMDBRanges, "roadslayer")
            ' The command builder derives the UPDATE command from this SELECT. It must exist
            ' before Update is called, and the key column has to be among the selected columns.
            tcb = New OdbcCommandBuilder(daMDBRanges)
            dtMDBRanges = dSMDBRanges.Tables(0)
            ' If the gsid matches no row, Rows(0) throws and the catch reports the failure.
            dr = dtMDBRanges.Rows(0)
            tMpoints = ReadGeometry(CStr(dr.Item("geometry")))
            ' Reversing the array flips the direction of travel along the line. For example,
            ' points A,B,C become C,B,A, so the segment's start and end swap.
            Array.Reverse(tMpoints)
            tByteArr = New clsToByteArray
            dr.Item("geometry") = tByteArr.PointstoXML(tMpoints, "polyline")
            dr.Item("lastupdated") = Date.Now
            dr.Item("lasteditor") = My.Computer.Name
            ' Marks the in-memory list row as unchanged; the reversed geometry is written only to
            ' the fetched row, not to this one.
            tdr.AcceptChanges()
            daMDBRanges.Update(dSMDBRanges, "roadslayer")
        Catch ex As Exception
            MsgBox("Update Failed. " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the four address range values, an edit stamp and the UPDATERANGE flag into the first
    ''' row returned by argSQL, then saves it. argSQL must select all these columns plus a key
    ''' usable by OdbcCommandBuilder. Returns True on success and False on any exception, including
    ''' an empty result.
    ''' </summary>
    Private Function UpdateRangeSingleMDB(ByVal argSQL As String, ByVal lf As String, ByVal lt As String, ByVal rf As String, ByVal rt As String) As Boolean
        Dim daMDBRanges As OdbcDataAdapter
        Dim dSMDBRanges As DataSet
        Dim tcb As OdbcCommandBuilder
        Dim dtMDBRanges As DataTable
        Dim dr As DataRow
        Try
            dSMDBRanges = New DataSet
            daMDBRanges = New OdbcDataAdapter
            daMDBRanges.SelectCommand = New OdbcCommand(argSQL, New OdbcConnection(g_CS))
            daMDBRanges.Fill(dSMDBRanges, "roadslayer")
            tcb = New OdbcCommandBuilder(daMDBRanges)
            dtMDBRanges = dSMDBRanges.Tables(0)
            dr = dtMDBRanges.Rows(0)
            dr.Item("lfrom") = lf
            dr.Item("rfrom") = rf
            dr.Item("lto") = lt
            dr.Item("rto") = rt
            dr.Item("lasteditor") = My.Computer.Name
            ' The timestamp is stored as the date's string form in the current culture.
            dr.Item("lastupdated") = Date.Now.ToString
            dr.Item("flag_2") = "UPDATERANGE"
            daMDBRanges.Update(dSMDBRanges, "roadslayer")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the range text boxes to the roadslayer row whose muid_g equals the item's Name, then
    ''' refreshes the captions of that item and of any ListView2 item with the same key. Finally it
    ''' copies the same values into the cached m_DS row so the list and the dataset match what was
    ''' saved.
    ''' </summary>
    Private Sub UpdateRangeSingle(ByVal argItem As ListViewItem)
        Dim daMDBRanges As OdbcDataAdapter
        Dim dSMDBRanges As DataSet
        Dim tcb As OdbcCommandBuilder
        Dim tSQL As String
        Dim tSQL2 As String
        Dim dtMDBRanges As DataTable
        Dim dr As DataRow
        Dim rrAdrRange As DataRow
        Dim rowcaption As String
        Dim l_Match_Items() As ListViewItem

        Try

            tSQL = m_SQL & " where muid_g = ?"
            If tSQL = "" Then
                MsgBox("Problem occurred in creating SQL statement")
                Exit Sub
            End If
            tSQL2 = "select objectid, muid_G, lfrom, rfrom, lto, rto, "
            tSQL2 = tSQL2 & "lastupdated, lasteditor, flag_1, flag_2 "
            tSQL2 = tSQL2 & "from roadslayer where "
            dSMDBRanges = New DataSet
            daMDBRanges = New OdbcDataAdapter
            ' Removes the geometry column from m_SQL's column list, so the polyline is neither
            ' loaded nor included in the generated UPDATE.
            tSQL = tSQL.Replace("geometry,", "")
            daMDBRanges.SelectCommand = New OdbcCommand(tSQL, New OdbcConnection(g_CS))
            daMDBRanges.SelectCommand.Parameters.AddWithValue("muid_g", argItem.Name)
            daMDBRanges.Fill(dSMDBRanges, "roadslayer")
            tcb = New OdbcCommandBuilder(daMDBRanges)
            dtMDBRanges = dSMDBRanges.Tables(0)
            dr = dtMDBRanges.Rows(0)
            ' Val reads the leading number in the text, for example "120A" gives 120 and "" gives
            ' 0, so only numeric text reaches the range columns.
            dr.Item("lfrom") = Val(txtLF.Text).ToString
            dr.Item("rfrom") = Val(txtRF.Text).ToString
            dr.Item("lto") = Val(txtLT.Text).ToString
            dr.Item("rto") = Val(txtRT.Text).ToString
            dr.Item("lasteditor") = My.Computer.Name
            dr.Item("lastupdated") = Date.Now.ToString
            dr.Item("flag_2") = "UPDATERANGE"
            tSQL2 = tSQL2 & " muid_g = '" & dr.Item("muid_g") & "'"
            daMDBRanges.Update(dSMDBRanges, "roadslayer")

            ' Pads each range to five digits for the caption, for example lfrom 120 and lto 198
            ' give "LF:00120-LT:00198". Values longer than five characters are left as they are.
            rowcaption = "LF:" & dr.Item("lfrom").ToString.PadLeft(5, "0"c) & "-"
            rowcaption = rowcaption & "LT:" & dr.Item("lto").ToString.PadLeft(5, "0"c)
            argItem.Text = rowcaption
            rowcaption = "RF:" & dr.Item("rfrom").ToString.PadLeft(5, "0"c) & "-"
            rowcaption = rowcaption & "RT:" & dr.Item("rto").ToString.PadLeft(5, "0"c)
            argItem.SubItems(1).Text = rowcaption
            rowcaption = dr.Item("fullname").ToString
            argItem.SubItems(2).Text = rowcaption
            ' Find matches items by their Name key, not their text, so ListView2 is updated only
            ' when it holds an item with the same muid_g. Only the first match is changed.
            l_Match_Items = ListView2.Items.Find(argItem.Name, False)
            If l_Match_Items.Length > 0 Then
                rowcaption = "LF:" & dr.Item("lfrom").ToString.PadLeft(5, "0"c) & "-"
                rowcaption = rowcaption & "LT:" & dr.Item("lto").ToString.PadLeft(5, "0"c)
                l_Match_Items(0).Text = rowcaption
                rowcaption = "RF:" & dr.Item("rfrom").ToString.PadLeft(5, "0"c) & "-"
                rowcaption = rowcaption & "RT:" & dr.Item("rto").ToString.PadLeft(5, "0"c)
                l_Match_Items(0).SubItems(1).Text = rowcaption
                rowcaption = dr.Item("fullname").ToString
                l_Match_Items(0).SubItems(2).Text = rowcaption
            End If

            ' The item's Tag gives the row in m_DS.Tables(0) that the list was built from.
            rrAdrRange = m_DS.Tables(0).Rows(CInt(argItem.Tag))
            rrAdrRange.Item("lfrom") = Val(txtLF.Text).ToString
            rrAdrRange.Item("rfrom") = Val(txtRF.Text).ToString
            rrAdrRange.Item("lto") = Val(txtLT.Text).ToString
            rrAdrRange.Item("rto") = Val(txtRT.Text).ToString
            ' AcceptChanges makes the cached row hold the new ranges as its original values, so
            ' they no longer count as pending edits in m_DS.
            rrAdrRange.AcceptChanges()


            MsgBox("Range Updated Successfully")
        Catch ex As Exception
            MsgBox("Error updating range. " & vbNewLine & ex.Message)
        End Try
    End Sub


#End Region

End Class
