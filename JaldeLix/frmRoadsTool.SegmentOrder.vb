' Checks and rebuilds the order of a road's segments, mirrors checked segments from ListView1 into
' ListView2, and saves edited segment attributes. Items in both lists carry in Tag a row index
' into the first table of m_DS, whose "sgeo" column is turned into a polyline, and items are
' matched across lists by Name. Checking a ListView1 item adds or removes its twin in ListView2,
' after which UpdateRangeStatus runs CheckSegmentOrder so m_SegmentOrderPass is set before the
' status labels read it. OrderSegments rebuilds ListView2 by repeatedly asking GetNextSegment for
' a checked segment whose start meets the current end. UpdateAttributes writes non-protected grid
' values back through ODBC and into the cached row.
Imports System.Xml
Imports System.IO
Imports System.Math

Partial Public Class frmRoadsTool
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks ListView2 in display order and tests whether each segment starts where the previous
    ''' one ended, colouring items green for the first, blue when joined, and red when the
    ''' MeasureDistanceLL2 gap exceeds 0.000001.
    ''' </summary>
    Private Sub CheckSegmentOrder()
        Try
            m_SegmentOrderPass = False
            Dim pS As Double
            Dim PTS() As PNT2D
            Dim tPL() As PNT2D = Nothing
            Dim tPN(1) As PNT2D
            Dim tPT As PNT2D
            Dim tLI As ListViewItem
            Dim r As DataRow
            Dim i As Integer
            ' Starts as passed, so an empty ListView2 counts as in order; only a gap or an
            ' exception clears it.
            m_SegmentOrderPass = True
            For Each tLI In ListView2.Items
                i = tLI.Tag
                r = m_DS.Tables(0).Rows(i)
                PTS = GeoListtoPolyline(r.Item("sgeo"))
                ' tPL is Nothing only for the first item, which has no predecessor to compare
                ' against.
                If Not tPL Is Nothing Then
                    tPN(0) = tPL(tPL.Length - 1)
                    tPN(1) = PTS(0)
                    pS = MeasureDistanceLL2(tPN)
                    If pS > 0.000001 Then
                        m_SegmentOrderPass = False
                        tLI.BackColor = Color.Red
                        tLI.ForeColor = Color.White
                    Else
                        tLI.BackColor = Color.Blue
                        tLI.ForeColor = Color.White
                    End If
                Else
                    tLI.BackColor = Color.Green
                    tLI.ForeColor = Color.White
                End If
                ' Keeps this segment's points so the next item compares against its last point; i
                ' is reused here after serving as the row index above.
                ReDim tPL(PTS.Length - 1)
                For i = 0 To PTS.Length - 1
                    tPT = PTS(i)
                    tPL(i).X = tPT.X
                    tPL(i).Y = tPT.Y
                Next i
            Next
        Catch ex As Exception
            m_SegmentOrderPass = False
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first checked ListView1 item, in CheckedItems order, that is not yet in
    ''' ListView2 and whose first point is less than 1.0 from argEndPnt by MeasureDistanceLL2, or
    ''' Nothing when none qualifies or on any error. Only the segment's start is tested, and this
    ''' tolerance is far looser than the 0.000001 gap CheckSegmentOrder accepts, so a chain built
    ''' here can still be marked failed.
    ''' </summary>
    Private Function GetNextSegment(ByVal argEndPnt As PNT2D) As ListViewItem
        Try
            Dim r As DataRow
            Dim pS As Double
            Dim sTR As String
            Dim PTS() As PNT2D
            Dim tPN(1) As PNT2D
            Dim tLI As ListViewItem
            Dim i As Integer
            Dim tlIA() As ListViewItem
            For Each tLI In ListView1.CheckedItems
                ' Skipping items already in ListView2 stops OrderSegments from choosing a segment
                ' twice, which is what lets its loop end.
                tlIA = ListView2.Items.Find(tLI.Name, False)
                If tlIA.Length = 0 Then
                    i = tLI.Tag
                    r = m_DS.Tables(0).Rows(i)
                    sTR = r.Item("sgeo")
                    PTS = GeoListtoPolyline(sTR)
                    tPN(0) = argEndPnt
                    tPN(1) = PTS(0)
                    pS = MeasureDistanceLL2(tPN)
                    If pS < 1.0 Then
                        Return tLI
                    End If
                End If
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds ListView2 as a chain starting from its selected item, then appends the remaining
    ''' checked segments. With nothing selected, SelectedItems(0) throws before Clear and the empty
    ''' catch leaves the list unchanged.
    ''' </summary>
    Private Sub OrderSegments()
        Try
            Dim tLIF As ListViewItem
            Dim tLIT As ListViewItem
            Dim tLIC As ListViewItem
            Dim r As DataRow
            Dim PTS() As PNT2D
            Dim sTR As String
            Dim tlIA() As ListViewItem
            Dim i As Integer
            ' The start item is copied before Clear empties the list; its Name is carried over
            ' separately because later lookups match items by Name.
            tLIF = ListView2.SelectedItems(0).Clone
            tLIF.Name = ListView2.SelectedItems(0).Name
            ListView2.Items.Clear()
            tLIT = ListView2.Items.Add(tLIF.Text)
            tLIT.Tag = tLIF.Tag
            tLIT.Name = tLIF.Name
            tLIT.SubItems.Add(tLIF.SubItems(1).Text)
            tLIT.SubItems.Add(tLIF.SubItems(2).Text)
            tLIT.ImageIndex = tLIF.ImageIndex
            tLIT.Selected = True
            ' Each pass takes the last added segment's end point and appends the segment connected
            ' to it. Example: A ends where B starts and B ends where C starts, giving A, B, C,
            ' then GetNextSegment returns Nothing and the loop stops.
            Do While Not tLIT Is Nothing
                i = tLIT.Tag
                r = m_DS.Tables(0).Rows(i)
                sTR = r.Item("sgeo")
                PTS = GeoListtoPolyline(sTR)
                tLIF = GetNextSegment(PTS(PTS.Length - 1)) 'Add next connected segment to SELECTED list
                tLIT = Nothing
                If Not tLIF Is Nothing Then
                    tLIT = ListView2.Items.Add(tLIF.Text)
                    tLIT.Tag = tLIF.Tag
                    tLIT.Name = tLIF.Name
                    tLIT.SubItems.Add(tLIF.SubItems(1).Text)
                    tLIT.SubItems.Add(tLIF.SubItems(2).Text)
                    tLIT.ImageIndex = tLIF.ImageIndex
                End If
            Loop

            ' Checked segments the chain never reached are appended after it in CheckedItems order
            ' with image 0.
            For Each tLIF In ListView1.CheckedItems
                tlIA = ListView2.Items.Find(tLIF.Name, False)
                If tlIA.Length = 0 Then
                    tLIT = ListView2.Items.Add(tLIF.Text)
                    tLIT.Tag = tLIF.Tag
                    tLIT.Name = tLIF.Name
                    tLIT.SubItems.Add(tLIF.SubItems(1).Text)
                    tLIT.SubItems.Add(tLIF.SubItems(2).Text)
                    tLIT.ImageIndex = 0
                End If
            Next

            ' FillRangeTab gets Nothing only when RadioButton4 is unchecked; in RadioButton4 mode
            ' the range tab follows the item selected in ListView1_SelectedIndexChanged.
            If RadioButton4.Checked = False Then
                FillRangeTab(Nothing)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Parses an XML geometry string, pairing each X element's text with the next Y element's text
    ''' into a PointF added when Y is read, so X must precede Y. CDbl follows the current culture
    ''' and values are narrowed to Single. A parse or conversion error returns Nothing, while input
    ''' with no Y elements returns an empty array.
    ''' </summary>
    Friend Function ReadGeometry(ByVal argGeometry As String) As System.Drawing.PointF()
        Try
            Dim x As String
            Dim y As String
            Dim xTR As XmlTextReader = New XmlTextReader(New MemoryStream(StrToByteArray(argGeometry)))
            ' With no resolver the reader does not fetch external resources such as DTDs.
            xTR.XmlResolver = Nothing
            Dim r As List(Of PointF) = New List(Of PointF)
            While xTR.Read()
                If xTR.Name = "X" Then
                    x = xTR.ReadString
                ElseIf xTR.Name = "Y" Then
                    y = xTR.ReadString
                    r.Add(New PointF(CDbl(x), CDbl(y)))
                    ' Resets the pending X to "0" so a Y with no X of its own yields 0 rather than
                    ' reusing the last X.
                    x = 0
                    y = 0
                End If
            End While
            xTR = Nothing
            ' With no points r.Count - 1 is -1, which declares an empty array.
            Dim retPTs(r.Count - 1) As PointF
            Dim i As Integer
            For i = 0 To r.Count - 1
                retPTs(i) = Nothing
                retPTs(i).X = r.Item(i).X
                retPTs(i).Y = r.Item(i).Y
            Next
            Return retPTs
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub AddSegmentstoSelection()
    End Sub

    ''' <summary>
    ''' Case-insensitive test of whether a column is kept out of the grid write-back in
    ''' UpdateAttributes: key, geometry, coordinate, audit, street-name and address-range columns. A
    ''' Nothing argName throws here, as there is no Try.
    ''' </summary>
    Friend Function FieldNameisProtected(ByVal argName As String) As Boolean
        Select Case argName.ToLower
            Case "muid_g", "objectid", "object_id", "oid", "gsid", "id", "created", "geometry", "shape", "shape_length"
                Return True
            Case "lastupdate", "lastupdated", "xlong", "ylat", "x", "y", "lasteditor", "flagdelete", "local_id"
                Return True
            Case "fullname", "strdir", "strname", "strtype", "suffix", "lfrom", "lto", "rfrom", "rto", "flag_2"
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Fills ComboBox1, sorted, with fullname values from rows of the first table of m_DS where
    ''' fullname is not null, passing each through oSt, which is set Unique. Names are added only
    ''' when argOnScreen is False, and with tlFlagReview checked only rows whose flag_1 equals
    ''' "review" in any case. Errors go to Debug output and leave whatever was already added.
    ''' </summary>
    Private Sub FillRoadsList(Optional ByVal argOnScreen As Boolean = False)
        Try
            Dim oSt As clsGSStrings = New clsGSStrings
            oSt.Unique = True
            Dim tBO As Boolean = False
            Dim rDR As DataTableReader = m_DS.CreateDataReader
            ComboBox1.Items.Clear()
            ComboBox1.Text = ""
            ComboBox1.Sorted = True
            While rDR.Read
                tBO = False
                If IsDBNull(rDR.Item("fullname")) = False Then
                    If argOnScreen = False Then
                        tBO = True
                    End If
                    If tBO = True Then
                        If tlFlagReview.Checked Then
                            If Not IsDBNull(rDR.Item("flag_1")) Then
                                If rDR.Item("flag_1").ToString.ToLower = "review" Then
                                    If oSt.Add(rDR.Item("fullname")) = True Then
                                        ComboBox1.Items.Add(rDR.Item("fullname"))
                                    End If
                                End If
                            End If
                        Else
                            If oSt.Add(rDR.Item("fullname")) = True Then
                                ComboBox1.Items.Add(rDR.Item("fullname"))
                            End If
                        End If
                    End If
                End If
            End While
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the selection layer, road-name, attribute and range panels, loads the chosen road's
    ''' segments, then invokes the checked-flag selection handler directly, with a wait cursor
    ''' meanwhile.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Cursor = Cursors.WaitCursor
        ClearSelectionLayer()
        ClearRoadNameTab()
        ClearAttributes()
        ClearRangeTab()
        GetSegmentsbyRoadName(ComboBox1.SelectedItem)
        AddSegmentstoSelection()
        toolFlagSelectChecked_Click(toolFlagSelectChecked, New EventArgs)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so e.NewValue is the state being applied;
    ''' used as a Boolean, Unchecked is false and Checked or Indeterminate is true. A newly checked
    ''' item absent from ListView2 is added there, and a newly unchecked one present is removed,
    ''' before range labels and tab refresh.
    ''' </summary>
    Private Sub ListView1_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        Dim tLV As ListView
        Dim tLI As ListViewItem
        tLV = sender
        Dim n As String
        SetFeatureVisible(tLV.Items(e.Index).Tag, e.NewValue)
        n = tLV.Items(e.Index).Name
        Dim tlIA() As ListViewItem
        tlIA = ListView2.Items.Find(n, True)
        If tlIA.Length = 0 Then
            If e.NewValue Then
                tLI = ListView2.Items.Add(tLV.Items(e.Index).Text)
                tLI.SubItems.Add(tLV.Items(e.Index).SubItems(1).Text)
                tLI.SubItems.Add(tLV.Items(e.Index).SubItems(2).Text)
                tLI.Name = tLV.Items(e.Index).Name
                tLI.Tag = tLV.Items(e.Index).Tag
                tLI.ImageIndex = tLV.Items(e.Index).ImageIndex
            End If
        Else
            If Not e.NewValue Then
                tLI = tlIA(0)
                ListView2.Items.Remove(tLI)
            End If
        End If
        UpdateRangeStatus()
        FillRangeTab(Nothing)
    End Sub

    ''' <summary>
    ''' Runs CheckSegmentOrder first so PASSED or FAILED reflects the current ListView2 order, then
    ''' shows count, length and an address-range summary; rows with null lfrom are skipped entirely.
    ''' </summary>
    Private Sub UpdateRangeStatus()
        CheckSegmentOrder()
        tlRangeCnt.Text = "C:" & ListView2.Items.Count
        tlRangeLength.Text = "L:" & Format(GetLength(), "0")
        txtOrder.ForeColor = Color.White
        If m_SegmentOrderPass = True Then
            txtOrder.Text = "PASSED"
            txtOrder.BackColor = Color.Green
        Else
            txtOrder.Text = "FAILED"
            txtOrder.BackColor = Color.Red
        End If
        Try
            Dim sTR As String = ""
            Dim tBO As Boolean = False
            Dim l As Integer = 99999999
            Dim h As Integer = 0
            Dim tLI As ListViewItem
            Dim rR As DataRow
            For Each tLI In ListView2.Items
                rR = m_DS.Tables(0).Rows(tLI.Tag)
                If Not IsDBNull(rR.Item("lfrom")) Then

                    If rR.Item("lfrom") <> 0 Then
                        ' sTR records lfrom parity: the first nonzero odd value gives "L", even
                        ' gives "R", and a later value of the other parity makes it "B", which
                        ' then stays. Example: lfrom 101, 205, 310 gives L, L, B.
                        Select Case sTR
                            Case "L"
                                If IsOdd(rR.Item("lfrom")) = False Then sTR = "B"
                            Case "R"
                                If IsOdd(rR.Item("lfrom")) = True Then sTR = "B"
                            Case ""
                                If IsOdd(rR.Item("lfrom")) = True Then
                                    sTR = "L"
                                Else
                                    sTR = "R"
                                End If
                        End Select
                        ' l tracks the smallest nonzero lfrom or positive rfrom; 99999999 means
                        ' none was found.
                        If rR.Item("lfrom") < l Then l = rR.Item("lfrom")
                    End If

                    ' Or is not short-circuit, so both sides are always compared. A null in rfrom,
                    ' lto or rto throws here and the remaining labels are reset to blank.
                    If (rR.Item("lfrom") > rR.Item("lto") Or rR.Item("rfrom") > rR.Item("rto")) Then tBO = True

                    If rR.Item("rfrom") > 0 Then
                        If rR.Item("rfrom") < l Then l = rR.Item("rfrom")
                    End If

                    ' h tracks the largest positive lto or rto over all rows.
                    If rR.Item("lto") > 0 Then
                        If rR.Item("lto") > h Then h = rR.Item("lto")
                    End If

                    If rR.Item("rto") > 0 Then
                        If rR.Item("rto") > h Then h = rR.Item("rto")
                    End If

                End If
            Next
            tlRangeOdd.Text = "O:" & sTR
            If tBO = True Then
                tlRangeReverse.Text = "R:Yes"
            Else
                tlRangeReverse.Text = "R:No"
            End If
            tlRangeUnit.Text = "0/Ft"
            If l <> 99999999 Then
                tlRangeLow.Text = "Lw:" & l.ToString
                tlRangeHigh.Text = "Hi:" & h.ToString
                ' Length per address number, e.g. GetLength 500 with l 100 and h 300 gives
                ' "2.5/Ft"; a zero or negative span keeps "0/Ft".
                If (h - l) > 0 Then
                    tlRangeUnit.Text = Format(GetLength() / (h - l), "0.0") & "/Ft"
                End If
            Else
                tlRangeLow.Text = "Lw:"
                tlRangeHigh.Text = "Hi:"
            End If
        Catch ex As Exception
            ' Any error blanks only the range labels; the count, length and order labels set above
            ' remain.
            tlRangeOdd.Text = "O:"
            tlRangeReverse.Text = "R:"
            tlRangeUnit.Text = "0/Ft"
            tlRangeLow.Text = "Lw:"
            tlRangeHigh.Text = "Hi:"
        End Try
    End Sub

    Private Sub SetFeatureVisible(ByVal argRowIndex As Integer, ByVal argVisible As Boolean)
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView1.MouseClick
    End Sub

    ''' <summary>
    ''' ListView1.Tag and ListView2.Tag each hold the item shown with image 1; the previous one
    ''' returns to image 0 before the new selection is marked. ListView1's marker is cleared even
    ''' when the selection empties, ListView2's only when an item is selected. The selected row's
    ''' muid_g goes to MarkSegment, its row index fills the road-name and attribute panels, and its
    ''' ListView2 twin is highlighted.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim r As DataRow
        Dim tLF As ListViewItem
        If Not ListView1.Tag Is Nothing Then
            tLF = ListView1.Tag
            tLF.ImageIndex = 0
            ListView1.Tag = Nothing
        End If
        If ListView1.SelectedItems.Count > 0 Then
            If Not ListView2.Tag Is Nothing Then
                tLF = ListView2.Tag
                tLF.ImageIndex = 0
                ListView2.Tag = Nothing
            End If
            Dim tLI As ListViewItem = ListView1.SelectedItems(0)
            If Not tLI Is Nothing Then
                r = m_DS.Tables(0).Rows(tLI.Tag)
                ListView1.Tag = tLI
                tLI.ImageIndex = 1
                MarkSegment(r.Item("muid_g"))
                FillRoadNameTab(tLI.Tag)
                ClearAttributes()
                PopulateAttributes(tLI.Tag)
                Dim tlIA() As ListViewItem
                tlIA = ListView2.Items.Find(tLI.Name, True)
                If tlIA.Length > 0 Then
                    tlIA(0).ImageIndex = 1
                    ListView2.Tag = tlIA(0)
                    ' Only in RadioButton4 mode does the range tab follow the selection; otherwise
                    ' it is filled with Nothing.
                    If RadioButton4.Checked Then
                        FillRangeTab(tlIA(0))
                    End If
                End If
                SetFlagSelected(tLI.Name.ToString, 2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the attribute grid to three columns with column 1 at fixed width 50; UpdateAttributes
    ''' reads field names from column 0 and values from column 1.
    ''' </summary>
    Private Sub ClearAttributes()
        tLayoutEdit.Controls.Clear()
        tLayoutEdit.RowCount = 0
        tLayoutEdit.ColumnCount = 0
        tLayoutEdit.ColumnCount = 3
        tLayoutEdit.ColumnStyles(1).SizeType = SizeType.Absolute
        tLayoutEdit.ColumnStyles(1).Width = 50
    End Sub

    ''' <summary>
    ''' Re-reads one row from the database by muid_g, copies each non-protected field's grid text
    ''' into both that row and the cached m_DS row, stamps audit fields, and writes back through
    ''' commands built by the OdbcCommandBuilder. Any failure, including no matching row at
    ''' dt.Rows(0), is shown in a message box.
    ''' </summary>
    Private Sub UpdateAttributes(ByVal argRowIndex As Integer)
        Try
            Dim sql As String
            Dim strField As String
            Dim row As DataRow
            Dim ds As DataSet
            Dim dt As DataTable
            Dim dat As Odbc.OdbcDataAdapter
            Dim bld As Odbc.OdbcCommandBuilder
            Dim mrow As DataRow = m_DS.Tables(0).Rows(argRowIndex)
            sql = m_SQL & " where muid_g = ?"
            ds = New DataSet
            dat = New Odbc.OdbcDataAdapter
            dat.SelectCommand = New Odbc.OdbcCommand(sql, New Odbc.OdbcConnection(g_CS))
            ' ODBC binds ? placeholders by position, so this parameter name is not matched against
            ' the SQL; Fill opens and closes the connection itself.
            dat.SelectCommand.Parameters.AddWithValue("@muid_g", mrow.Item("muid_g"))
            dat.Fill(ds, "roadslayer")
            bld = New Odbc.OdbcCommandBuilder(dat)
            dt = ds.Tables(0)
            row = dt.Rows(0)
            'determine those that can be changed.
            With tLayoutEdit
                Dim i As Integer
                For i = 0 To tLayoutEdit.RowCount - 1
                    strField = .GetControlFromPosition(0, i).Text
                    If FieldNameisProtected(strField) = False Then
                        row.Item(strField) = .GetControlFromPosition(1, i).Text
                        mrow.Item(strField) = .GetControlFromPosition(1, i).Text
                    End If
                Next
                ' These audit columns are protected from the grid loop, so they are set only here,
                ' to the current time, this machine's name and the marker "UPDATEATTR".
                row.Item("lastupdated") = DateTime.Now
                row.Item("lasteditor") = My.Computer.Name
                row.Item("flag_2") = "UPDATEATTR"
                mrow.Item("lastupdated") = DateTime.Now
                mrow.Item("lasteditor") = My.Computer.Name
                mrow.Item("flag_2") = "UPDATEATTR"
            End With
            ' Once dat.Update succeeds, the cached row is accepted so it does not appear modified.
            ' If the write fails, the cached edits are rejected.
            Try
                dat.Update(ds, "roadslayer")
            Catch
                mrow.RejectChanges()
                Throw
            End Try
            mrow.AcceptChanges()
            ds.Dispose()
            ds = Nothing
            MsgBox("Attributes Updated.")
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

End Class
