' Assigns house-number address ranges and street-name attributes to road segments in roadslayer
' through ODBC, and reverses segment geometry. Segments are rows of the shared m_DS table, reached
' from ListView1 and ListView2 items whose Tag holds the row index and whose Name holds the muid_g
' key. Range work follows a fixed path: FillRangeTab loads the text boxes, the txtLF and txtRF
' handlers propose end numbers and units, CheckRanges validates them, and butUpdateRange_Click
' writes either one segment or the whole ordered run. Writes go through a freshly filled DataSet
' whose OdbcCommandBuilder generates the UPDATE; UpdateRanges also patches m_DS and the list texts
' in place.
Imports System.Data.Odbc
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers

Partial Public Class frmRoadsTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Spreads the range LF..LT and RF..RT from the text boxes over the ListView2 segments in list
    ''' order, in proportion to each segment's measured length, so each segment's from follows the
    ''' previous to by 2. Each result goes to the freshly fetched row (matched by gsid), to the
    ''' cached m_DS row and to both lists' texts; the database is written once, after the loop.
    ''' </summary>
    Private Sub UpdateRanges()
        Try
            Dim strSQL As String = GetOrderedListSQL()
            If strSQL = "" Then
                MsgBox("Problem occurred in creating SQL statement")
                Exit Sub
            End If

            Dim strFields As String
            strFields = "select objectid, muid_G, lfrom, rfrom, lto, rto, "
            strFields += "lastupdated, lasteditor, flag_1, flag_2 "
            strFields += "from roadslayer where "

            Dim ds As New DataSet
            Dim da As New OdbcDataAdapter

            ' Removes every "geometry," from the SELECT text, so that column is neither fetched
            ' nor part of the UPDATE the command builder generates.
            strSQL = strSQL.Replace("geometry,", "")
            da.SelectCommand = New OdbcCommand(strSQL, New OdbcConnection(g_CS))
            da.Fill(ds, "roadslayer")

            ' The builder attaches to da and supplies the UPDATE command that da.Update uses at
            ' the end.
            Dim cb As New OdbcCommandBuilder(da)
            Dim table As DataTable = ds.Tables(0)
            ' Fill does not set a key here, so gsid is made the primary key by hand; Rows.Find
            ' below needs it.
            Dim primaryKeyColumns(0) As DataColumn
            primaryKeyColumns(0) = table.Columns("gsid")
            table.PrimaryKey = primaryKeyColumns

            Dim LF_Unit As Double
            ' Each unit is map length per address number. If LT equals LF the difference is 0 and
            ' the Double division gives infinity, so every computed end stays at the starting from
            ' number.
            LF_Unit = Val(txtLT.Text) - Val(txtLF.Text)
            LF_Unit = Val(TxtLength.Text) / LF_Unit

            Dim RF_Unit As Double
            RF_Unit = Val(txtRT.Text) - Val(txtRF.Text)
            RF_Unit = Val(TxtLength.Text) / RF_Unit

            ' CL_LF and CL_RF are the current segment's from numbers and advance after each
            ' segment; the Start copies stay fixed for the cumulative calculation.
            Dim CL_LF As Integer = Val(txtLF.Text)
            Dim CL_RF As Integer = Val(txtRF.Text)
            Dim CL_LStart As Integer = CL_LF
            Dim CL_RStart As Integer = CL_RF

            Dim lEnd As Integer
            Dim rEnd As Integer

            Dim lTo As Integer
            Dim rTo As Integer

            Dim row As DataRow
            Dim drv As DataRow
            Dim cL_LengthA As Double = 0
            For Each item As ListViewItem In ListView2.Items
                drv = m_DS.Tables(0).Rows(item.Tag)
                ' If no fetched row has this gsid, Find returns Nothing and the next write throws,
                ' ending the loop in the catch; earlier segments keep their new values in m_DS and
                ' the lists, but da.Update is never reached.
                row = table.Rows.Find(drv.Item("gsid"))
                cL_LengthA += MeasureDistanceLL2(GeoListtoPolyline(drv.Item("sgeo")))
                ' Cumulative length is measured from the start of the run and CL_LStart never moves
                ' off the starting LF, so rounding does not build up from segment to segment.
                ' Example: LF 101, LT 199, TxtLength 500 gives a unit of about 5.102. A first
                ' segment of 255 gives 101 + 49.98, which is stored as 151. When TxtLength equals
                ' the summed lengths, the last segment ends at 199.
                lEnd = CL_LStart + cL_LengthA / LF_Unit
                ' Assigning the Double results to Integer rounds to the nearest whole number,
                ' halves to even, so 149.5 becomes 150 and 150.5 also becomes 150.
                rEnd = CL_RStart + cL_LengthA / RF_Unit

                lTo = lEnd
                rTo = rEnd
                ' The to number is moved down 1 when its parity differs from this segment's from,
                ' so each side stays all odd or all even. Example: from 101 with an end of 152
                ' gives 151; from 100 with 150 keeps 150.
                If IsOdd(CL_LF) Then
                    If Not IsOdd(lTo) Then
                        lTo -= 1
                    End If
                Else
                    If IsOdd(lTo) Then
                        lTo -= 1
                    End If
                End If
                If IsOdd(CL_RF) Then
                    If Not IsOdd(rTo) Then
                        rTo -= 1
                    End If
                Else
                    If IsOdd(rTo) Then
                        rTo -= 1
                    End If
                End If

                ' The fetched row is what da.Update saves; flag_2 records UPDATERANGES as the edit
                ' that touched it.
                row.Item("lfrom") = CL_LF
                row.Item("rfrom") = CL_RF

                row.Item("lto") = lTo
                row.Item("rto") = rTo

                row.Item("lastupdated") = Date.Now
                row.Item("lasteditor") = My.Computer.Name
                row.Item("flag_2") = "UPDATERANGES"

                ' The cached m_DS row gets the same ranges, so FillRangeTab and later runs read
                ' the new values without a reload.
                drv.Item("lfrom") = CL_LF
                drv.Item("rfrom") = CL_RF

                drv.Item("lto") = lTo
                drv.Item("rto") = rTo

                drv.Item("lastupdated") = Date.Now
                drv.Item("lasteditor") = My.Computer.Name

                ' AcceptChanges marks the m_DS row unchanged, making the new values its original
                ' ones with no pending edit.
                drv.AcceptChanges()

                ' Numbers are zero-padded to five digits, so LF 151 to LT 199 shows as
                ' LF:00151-LT:00199.
                Dim text As String = "LF:" & row.Item("lfrom").ToString.PadLeft(5, "0") & "-"
                text &= "LT:" & row.Item("lto").ToString.PadLeft(5, "0")
                item.Text = text
                text = "RF:" & row.Item("rfrom").ToString.PadLeft(5, "0") & "-"
                text &= "RT:" & row.Item("rto").ToString.PadLeft(5, "0")
                item.SubItems(1).Text = text

                text = row.Item("fullname").ToString
                item.SubItems(2).Text = text

                'update item in available list
                Dim itemsAL As ListViewItem() = ListView1.Items.Find(item.Name, False)
                ' ListView1 is searched by Name key only, not subitems; only the first match is
                ' updated, and a segment absent from that list is skipped.
                If itemsAL.Length > 0 Then
                    text = "LF:" & row.Item("lfrom").ToString.PadLeft(5, "0") & "-"
                    text &= "LT:" & row.Item("lto").ToString.PadLeft(5, "0")
                    itemsAL(0).Text = text
                    text = "RF:" & row.Item("rfrom").ToString.PadLeft(5, "0") & "-"
                    text &= "RT:" & row.Item("rto").ToString.PadLeft(5, "0")
                    itemsAL(0).SubItems(1).Text = text

                    text = row.Item("fullname").ToString
                    itemsAL(0).SubItems(2).Text = text
                End If

                ' The next segment starts 2 above this to, keeping parity: 151 leads to 153.
                CL_LF = lTo + 2
                CL_RF = rTo + 2
            Next

            ' All fetched rows are saved in one Update after the loop; a failure here reaches the
            ' catch while m_DS and the lists already show the new ranges.
            da.Update(ds, "roadslayer")
            MsgBox("Range Updated Successfully")
        Catch ex As Exception
            MsgBox("Error updating range. " & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the street-name fields from the name text boxes to every row returned by argSQL and
    ''' saves them with one da.Update. Returns True after the save and False when an exception is
    ''' caught; an empty argSQL shows a message and returns the default False. The button is
    ''' disabled on entry and not enabled again here.
    ''' </summary>
    Private Function UpdateNameMDB(ByVal argSQL As String) As Boolean
        Try
            Dim strSQL As String = argSQL
            If strSQL = "" Then
                MsgBox("Problem occurred in creating SQL statement")
                Exit Function
            End If

            butUpdateName.Enabled = False


            Dim ds As New DataSet
            Dim da As New OdbcDataAdapter

            da.SelectCommand = New OdbcCommand(strSQL, New OdbcConnection(g_CS))
            da.Fill(ds, "roadslayer")

            Dim cb As New OdbcCommandBuilder(da)
            Dim table As DataTable = ds.Tables(0)

            Dim fullName As String = ""
            ' The full name is direction, name, type and suffix, trimmed after each join so blank
            ' parts leave no doubled or edge spaces: N, MAIN, ST and a blank suffix give "N MAIN
            ' ST"; only MAIN gives "MAIN".
            fullName = txtSTRNAME.Text & " " & txtSTRTYPE.Text

            fullName = fullName.Trim
            fullName &= " " & txtSUFFIX.Text

            fullName = fullName.Trim
            fullName = txtSTRDIR.Text & " " & fullName

            fullName = fullName.Trim

            Dim row As DataRow
            For Each row In table.Rows()

                row.Item("fullname") = fullName
                row.Item("strtype") = txtSTRTYPE.Text
                row.Item("strname") = txtSTRNAME.Text
                row.Item("strdir") = txtSTRDIR.Text
                row.Item("suffix") = txtSUFFIX.Text
                row.Item("esn_l") = txtESNL.Text
                row.Item("esn_r") = txtESNR.Text
                row.Item("comm_l") = txtCOMML.Text
                row.Item("comm_r") = txtCOMMR.Text
                row.Item("zip_l") = txtZipL.Text
                row.Item("zip_r") = txtZipR.Text
                row.Item("lastupdated") = Date.Now
                row.Item("lasteditor") = My.Computer.Name
                row.Item("flag_1") = cboFlag.Text
                row.Item("flag_2") = "UPDATENAME"

            Next

            da.Update(ds, "roadslayer")

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Applies the same name update as UpdateNameMDB to the rows chosen by GetCheckedListSQL for
    ''' RadioButton1's state, then reloads: LoadTool runs, ComboBox1 shows the new full name, and
    ''' the available list and name fields are cleared.
    ''' </summary>
    Private Sub butUpdateName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdateName.Click
        Try
            Dim strSQL As String = GetCheckedListSQL(RadioButton1.Checked)
            If strSQL = "" Then
                MsgBox("Problem occurred in creating SQL statement")
                Exit Sub
            End If

            ' Disabled for the update; both the success path and the catch enable it again.
            butUpdateName.Enabled = False

            Dim ds As New DataSet
            Dim da As New OdbcDataAdapter
            strSQL = strSQL.Replace("geometry,", "")
            da.SelectCommand = New OdbcCommand(strSQL, New OdbcConnection(g_CS))
            da.Fill(ds, "roadslayer")
            Dim cb As New OdbcCommandBuilder(da)
            Dim table As DataTable = ds.Tables(0)

            Dim fullName As String = ""
            Dim strPipeLine As String
            strPipeLine = "select objectid, muid_G, fullname, strtype, strname, strdir,"
            strPipeLine &= "suffix, esn_l, esn_r, comm_l, comm_r, zip_l, zip_r, lastupdated,  lasteditor, flag_1, flag_2 "
            strPipeLine &= "from roadslayer where "

            fullName = txtSTRNAME.Text & " " & txtSTRTYPE.Text

            fullName = fullName.Trim
            fullName &= " " & txtSUFFIX.Text

            fullName = fullName.Trim
            fullName = txtSTRDIR.Text & " " & fullName

            fullName = fullName.Trim

            Dim row As DataRow
            For Each row In table.Rows()
                row.Item("fullname") = fullName
                row.Item("strtype") = txtSTRTYPE.Text
                row.Item("strname") = txtSTRNAME.Text
                row.Item("strdir") = txtSTRDIR.Text
                row.Item("suffix") = txtSUFFIX.Text
                row.Item("esn_l") = txtESNL.Text
                row.Item("esn_r") = txtESNR.Text
                row.Item("comm_l") = txtCOMML.Text
                row.Item("comm_r") = txtCOMMR.Text
                row.Item("zip_l") = txtZipL.Text
                row.Item("zip_r") = txtZipR.Text
                row.Item("lastupdated") = Date.Now
                row.Item("lasteditor") = My.Computer.Name
                row.Item("flag_1") = cboFlag.Text
                row.Item("flag_2") = "UPDATENAME"
                strPipeLine &= "muid_g = '" & row.Item("muid_g") & "' or "
            Next

            strPipeLine = strPipeLine.Substring(0, strPipeLine.Length - 4)

            da.Update(ds, "roadslayer")

            ' The reload runs only after da.Update succeeds; on failure the lists keep their old
            ' contents.
            LoadTool()
            ComboBox1.Text = fullName
            ListView1.Items.Clear()
            ClearRoadNameTab()
            butUpdateName.Enabled = True
        Catch ex As Exception
            MsgBox("Update Failed. " & ex.Message)
            butUpdateName.Enabled = True
        End Try

    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        ' Mirrors a ListView2 selection onto ListView1 by Name key, including subitem names;
        ' ListView1's selection is cleared first so only the match stays selected, and a segment
        ' missing there leaves the selection alone.
        If ListView2.SelectedItems.Count > 0 Then
            Dim Item As ListViewItem = ListView2.SelectedItems(0)
            Dim items As ListViewItem() = ListView1.Items.Find(Item.Name, True)
            If items.Length > 0 Then
                ListView1.SelectedItems.Clear()
                items(0).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The selected ListView2 item is taken as the first segment; ordering, order checking and
    ''' range status then run in that sequence.
    ''' </summary>
    Private Sub tlOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlOrder.Click
        If ListView2.SelectedItems.Count = 0 Then
            MsgBox("Nothing selected: You must select the first segment to be ordered.")
            Exit Sub
        End If

        OrderSegments()

        CheckSegmentOrder()
        UpdateRangeStatus()
    End Sub

    ''' <summary>
    ''' With RadioButton4 checked it shows one segment: argItem's measured length and stored ranges,
    ''' all range fields blank when no item is given. Otherwise it shows the ordered run:
    ''' GetLength's total and the from numbers of ListView2's first item, with LT and RT blank.
    ''' Exceptions are swallowed, leaving the fields as far as they got.
    ''' </summary>
    Private Sub FillRangeTab(Optional ByVal argItem As ListViewItem = Nothing)
        Try
            If RadioButton4.Checked Then
                txtLF.Text = ""
                txtLT.Text = ""
                txtRF.Text = ""
                txtRT.Text = ""

                If argItem IsNot Nothing Then
                    Dim intObjID As Integer = argItem.Tag

                    Dim drv As DataRow = m_DS.Tables(0).Rows(intObjID)

                    Dim dblLength As Double = MeasureDistanceLL2(GeoListtoPolyline(drv.Item("sgeo")))
                    TxtLength.Text = Format(dblLength, "0.00")

                    ' Null columns leave the field blank from the clearing above.
                    If Not IsDBNull(drv.Item("lfrom")) Then txtLF.Text = drv.Item("lfrom")
                    If Not IsDBNull(drv.Item("rfrom")) Then txtRF.Text = drv.Item("rfrom")

                    If Not IsDBNull(drv.Item("lto")) Then txtLT.Text = drv.Item("lto")
                    If Not IsDBNull(drv.Item("rto")) Then txtRT.Text = drv.Item("rto")

                    If Val(txtLF.Text) > 0 Then
                        ' CheckBox1 means the left side is odd: LF 100 unchecks it, LF 101 checks
                        ' it, and LF 0 or blank defaults to checked.
                        CheckBox1.Checked = IsOdd(Val(txtLF.Text))
                    Else
                        CheckBox1.Checked = True
                    End If
                End If

            Else
                txtLT.Text = ""
                txtRT.Text = ""

                Dim dblLength As Double = GetLength()

                TxtLength.Text = Format(dblLength, "0.00")

                ' An empty ListView2 throws here, which the empty catch absorbs.
                Dim intObjID As Integer = ListView2.Items.Item(0).Tag
                Dim drv As DataRow = m_DS.Tables(0).Rows(intObjID)
                If Not IsDBNull(drv.Item("lfrom")) Then txtLF.Text = drv.Item("lfrom")
                If Not IsDBNull(drv.Item("rfrom")) Then txtRF.Text = drv.Item("rfrom")

                If Val(txtLF.Text) > 0 Then
                    CheckBox1.Checked = IsOdd(Val(txtLF.Text))
                Else
                    CheckBox1.Checked = True
                End If
                ' Called directly because the handlers read CheckBox1, which is set after txtLF
                ' and txtRF, and a from that is null or unchanged raises no TextChanged.
                txtLF_TextChanged(txtLF, New System.EventArgs())
                txtRF_TextChanged(txtRF, New System.EventArgs())
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Proposes a left to number and the left unit. The count of numbers is the length divided by
    ''' TextBox8 (set to 5.28 when blank or not positive), rounded, added to LF, then moved down 1
    ''' if needed to be odd when CheckBox1 is checked, even otherwise. Example: LF 101, length 500:
    ''' 500 / 5.28 = 94.7, rounded 95, giving 196, shown as 195. Errors are ignored.
    ''' </summary>
    Private Sub txtLF_TextChanged(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) Handles txtLF.TextChanged


        Try
            Dim lTo As Double = CInt(Val(txtLF.Text))

            Dim intLen As Integer
            Dim LF_Count As Double

            If Val(TextBox8.Text) <= 0 Then TextBox8.Text = 5.28

            LF_Count = CInt(Val(TxtLength.Text) / Val(TextBox8.Text))
            lTo += LF_Count

            If CheckBox1.Checked Then
                If IsOdd(lTo) Then
                    txtCalcLT.Text = lTo.ToString
                Else
                    txtCalcLT.Text = (lTo - 1).ToString
                End If
            Else
                If IsOdd(lTo) Then
                    txtCalcLT.Text = (lTo - 1).ToString
                Else
                    txtCalcLT.Text = lTo.ToString
                End If
            End If


            txtLUnit.Text = ""
            ' A blank LT makes intLen negative and an equal LT makes it 0; both leave the unit
            ' blank.
            intLen = Val(txtLT.Text) - Val(txtLF.Text)

            If intLen > 0 Then
                Dim dblLength As Double = Val(TxtLength.Text)

                If dblLength > 0 Then
                    ' Example: length 500, LF 101 and LT 199 give 98 numbers and a unit of 5.10.
                    txtLUnit.Text = Format(dblLength / intLen, "0.00")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Right-side counterpart with parity reversed, since a checked CheckBox1 means the right side
    ''' is even. Example: RF 100, length 500 gives 100 + 95 = 195, shown as 194.
    ''' </summary>
    Private Sub txtRF_TextChanged(ByVal sender As Object, _
                                           ByVal e As System.EventArgs) Handles txtRF.TextChanged
        Try
            Dim rTo As Double = CInt(Val(txtRF.Text))
            Dim intLen As Integer
            Dim RF_Count As Double

            If Val(TextBox8.Text) <= 0 Then TextBox8.Text = 5.28
            RF_Count = CInt(Val(TxtLength.Text) / Val(TextBox8.Text))
            rTo += RF_Count

            If CheckBox1.Checked = False Then
                If IsOdd(rTo) Then
                    txtCalcRT.Text = rTo.ToString
                Else
                    txtCalcRT.Text = (rTo - 1).ToString
                End If
            Else
                If IsOdd(rTo) Then
                    txtCalcRT.Text = (rTo - 1).ToString
                Else
                    txtCalcRT.Text = rTo.ToString
                End If
            End If

            txtRUnit.Text = ""
            intLen = Val(txtRT.Text) - Val(txtRF.Text)
            If intLen > 0 Then

                Dim dblLength As Double = Val(TxtLength.Text)

                If dblLength > 0 Then
                    txtRUnit.Text = Format(dblLength / intLen, "0.00")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Leaving single-segment mode reloads the fields for the ordered run; entering it loads the
    ''' ListView1 selection, and with none selected the fields stay as they are.
    ''' </summary>
    Private Sub RadioButton4_checkedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked = False Then
            FillRangeTab()
        Else
            If ListView1.SelectedItems.Count > 0 Then
                FillRangeTab(ListView1.SelectedItems(0))
            End If
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
    End Sub

    ''' <summary>
    ''' For each checked ListView1 segment, reverses the point order of its cached sgeo and writes
    ''' it back in three statements keyed by muid_g (the item's Name, quotes doubled for the SQL
    ''' literal): geolist text, then geom rebuilt from GEOLIST with SRID 4326, then MakeValid only
    ''' if the rebuild returned True. m_DS keeps the old sgeo, so the form shows the old direction
    ''' until segments are reloaded.
    ''' </summary>
    Private Sub ReverseCheckedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReverseCheckedToolStripMenuItem.Click
        Dim W As New clsWorkFlows
        Try

            ' Any exception ends the loop and shows an error. Earlier segments stay reversed and no
            ' completion message is shown.
            For Each item As ListViewItem In ListView1.Items
                If item.Checked Then
                    Dim objID As Integer = item.Tag
                    Dim dr As DataRow = m_DS.Tables(0).Rows(objID)
                    Dim geoList As String = dr.Item("sgeo")
                    Dim PtList() As PNT2D = GeoListtoPolyline(geoList)
                    Array.Reverse(PtList)

                    Dim M As New clsToByteArray
                    geoList = M.PointstoList2(PtList, "polyline")

                    W.UpdateODBCTable(g_CS, m_Table, "update " & m_Table & " set geolist = '" & geoList & "' where muid_g = '" & item.Name.ToString.Replace("'", "''") & "'")
                    Dim strSQL As String = "update " & m_Table & " set geom = geometry::STGeomFromText(GEOLIST, 4326) where muid_g = '" & item.Name.ToString.Replace("'", "''") & "'"
                    If W.UpdateODBCTable2(g_CS, m_Table, strSQL) Then
                        strSQL = "update " & m_Table & " set geom = geom.MakeValid() where muid_g = '" & item.Name.ToString.Replace("'", "''") & "'"
                        W.UpdateODBCTable2(g_CS, m_Table, strSQL)
                    End If

                End If
            Next
            MsgBox("Process Complete - Reload Segments")
        Catch ex As Exception
            MsgBox("Error reversing segments. " & vbCrLf & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Returns True only if all four fields are filled, neither to is below its from, and parity
    ''' matches CheckBox1: checked means left odd and right even, unchecked the reverse. Parity is
    ''' checked only on a side whose from is nonzero, so a from of 0 accepts any to. Example,
    ''' checked: LF 101, LT 199, RF 100, RT 198 pass; LT 200 fails.
    ''' </summary>
    Private Function CheckRanges() As Boolean
        CheckRanges = True
        If txtLF.Text = "" Then CheckRanges = False
        If txtRF.Text = "" Then CheckRanges = False
        If txtLT.Text = "" Then CheckRanges = False
        If txtRT.Text = "" Then CheckRanges = False

        If Val(txtRT.Text) < Val(txtRF.Text) Then CheckRanges = False
        If Val(txtLT.Text) < Val(txtLF.Text) Then CheckRanges = False

        If CheckBox1.Checked Then
            If Val(txtLF.Text) <> 0 Then
                If IsOdd(Val(txtLF.Text)) = False Then CheckRanges = False
                If IsOdd(Val(txtLT.Text)) = False Then CheckRanges = False
            End If

            If Val(txtRF.Text) <> 0 Then
                If IsOdd(Val(txtRF.Text)) Then CheckRanges = False
                If IsOdd(Val(txtRT.Text)) Then CheckRanges = False
            End If
        Else
            If Val(txtLF.Text) <> 0 Then
                If IsOdd(Val(txtLF.Text)) Then CheckRanges = False
                If IsOdd(Val(txtLT.Text)) Then CheckRanges = False
            End If
            If Val(txtRF.Text) <> 0 Then
                If IsOdd(Val(txtRF.Text)) = False Then CheckRanges = False
                If IsOdd(Val(txtRT.Text)) = False Then CheckRanges = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Validates, then asks for confirmation. In single-segment mode the ListView1 selection goes
    ''' to UpdateRangeSingle, and with no selection nothing is updated; otherwise UpdateRanges
    ''' spreads the range over the ordered list.
    ''' </summary>
    Private Sub butUpdateRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdateRange.Click
        If CheckRanges() = False Then
            Dim sMsg As String
            sMsg = "Problem found with proposed ranges. Please revise."
            MsgBox(sMsg, MsgBoxStyle.OkOnly, "Update Ranges")
            Exit Sub
        End If

        If RadioButton4.Checked Then
            If ListView1.SelectedItems.Count > 0 Then
                Dim sMsg As String
                sMsg = "You are about to update address ranges on the selected segment. This operation cannot be undone."
                sMsg &= vbCrLf & "Do you want to apply the update?"

                If MsgBox(sMsg, MsgBoxStyle.YesNo, "Update Ranges") = MsgBoxResult.Yes Then
                    Dim Item As ListViewItem = ListView1.SelectedItems(0)
                    UpdateRangeSingle(Item)
                End If

                Exit Sub
            End If

            MsgBox("Selected segment not found.")
            Exit Sub

        End If

        Dim sMsg1 As String
        sMsg1 = "You are about to update address ranges on the ordered segments. This operation cannot be undone."
        sMsg1 &= vbCrLf & "Do you want to apply the update?"

        If MsgBox(sMsg1, MsgBoxStyle.YesNo, "Update Ranges") = MsgBoxResult.Yes Then
            UpdateRanges()
        End If

    End Sub

End Class
