''' <summary>
''' Runs data-quality reports and bulk edits over two tables: an address-point table and a road
''' table, whose qualified names LoadAnalyzer reads from a settings table into m_AddTable and
''' m_RoadTable. LoadAnalyzer must run before any report or button, because every query builds its
''' SQL from those two fields and gets no table name while they are empty. Selecting a tree node
''' runs the report function with the same name and binds its first table to the grid, raising
''' ProcessRunning before and after. The buttons and links write back to the tables: they assign
''' stations and address ranges to chained road segments, abbreviate street endings, split names
''' into parts, and copy routes from an exported XML file.
''' </summary>
Friend Class frmE911Analyzer

    ''' <summary>
    ''' Holds "database.dbo.table" once LoadAnalyzer succeeds, and keeps its previous value if the
    ''' settings lookup fails.
    ''' </summary>
    Private m_AddTable As String = ""
    Private m_RoadTable As String = ""

    ''' <summary>
    ''' Raised with True before a report runs and with False after its result is bound, so a host
    ''' can show a busy state.
    ''' </summary>
    Friend Event ProcessRunning(ByVal argTrue As Boolean)
    Friend Sub LoadAnalyzer()
        FillReportList()

        ' Each lookup has its own Try, so a missing roads setting does not stop the address
        ' setting from loading, and the reverse. If no setting row exists, Rows(0) throws and the
        ' empty Catch leaves the field unchanged.
        Try
            ' The setting name is the current database name followed by ".XGStructures". Only the
            ' first returned row's setting_value is used.
            Dim settings = GetODBCDataSet(g_CS, "select * from gsgosettings.dbo.am_settings where Setting_Name = '" & g_DB & ".XGStructures'", "e911_settings")
            m_AddTable = g_DB & ".dbo." & settings.Tables(0).Rows(0)("setting_value")
        Catch ex As Exception

        End Try

        Try
            Dim settings = GetODBCDataSet(g_CS, "select * from gsgosettings.dbo.am_settings where Setting_Name = '" & g_DB & ".XGRoads'", "e911_settings")
            m_RoadTable = g_DB & ".dbo." & settings.Tables(0).Rows(0)("setting_value")
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Child node keys are the exact names of the report functions, which TreeView1_AfterSelect
    ''' matches by string. The parent nodes have no key, so selecting one matches no case and leaves
    ''' the grid empty.
    ''' </summary>
    Friend Sub FillReportList()
        Dim xParentNode As TreeNode = Nothing
        Dim xNode As TreeNode = Nothing

        With Me.TreeView1
            .Nodes.Clear()
            xParentNode = .Nodes.Add("Layers...")
            xNode = xParentNode.Nodes.Add("repViewAddressPoints", "Address Points")
            xNode = xParentNode.Nodes.Add("repViewRoads", "Roads Layer")

            xParentNode = .Nodes.Add("Address Points...")
            xNode = xParentNode.Nodes.Add("repAddUniqueRoads", "Unique Road Names")
            xNode = xParentNode.Nodes.Add("repAddZeroAddresses", "Zero Addresses")
            xNode = xParentNode.Nodes.Add("repAddMissingESN", "Missing ESN")
            xNode = xParentNode.Nodes.Add("repCompareRoadLayerNames", "Compare Road Layer Names")


            xParentNode = .Nodes.Add("Roads...")
            xNode = xParentNode.Nodes.Add("repRoadUniqueNames", "Unique Road Names")
            xNode = xParentNode.Nodes.Add("repRoadUniqueTypes", "Unique Road Types")
            xNode = xParentNode.Nodes.Add("repRoadNameMismatch", "Name Mismatch")
            xNode = xParentNode.Nodes.Add("repRoadMissingESN", "Missing ESN")
            xNode = xParentNode.Nodes.Add("repCompareNametoMaster", "Compare Road to Master")
            xNode = xParentNode.Nodes.Add("repCompareMastertoName", "Compare Master to Road")


            .ExpandAll()
        End With
    End Sub
    ''' <summary>
    ''' Lists each distinct address street and, in FullName, the road-layer name that equals it
    ''' ignoring case. Streets with no match keep a null FullName. For example, "main st" next to
    ''' road "MAIN ST" gets FullName "MAIN ST". Column index 1 is FullName, because the query
    ''' returns only Street.
    ''' </summary>
    Private Function repCompareRoadLayerNames() As DataSet
        Dim rdTable = GetODBCDataSet(g_CS, "select Street from " & m_AddTable & " group by street", "AddTable")
        rdTable.Tables(0).Columns.Add("FullName")
        Dim rdAgg = repRoadUniqueNames()

        For Each adRow As DataRow In rdTable.Tables(0).Rows
            Dim AddStreet = adRow("street").ToString
            ' The first case-insensitive match wins, and the inner loop stops there. Each street
            ' scans every distinct road name.
            For Each roadRow As DataRow In rdAgg.Tables(0).Rows
                If AddStreet.ToLower = roadRow(0).ToString.ToLower Then
                    adRow(1) = roadRow(0).ToString
                    Exit For
                End If
            Next
        Next

        Return rdTable
    End Function
    Private Function repAddUniqueRoads() As DataSet
        Return GetODBCDataSet(g_CS, "select Street from " & m_AddTable & " group by street", "AddTable")
    End Function

    ''' <summary>
    ''' STNUM counts as a zero address when it is null, '0', empty, or compares below zero.
    ''' </summary>
    Private Function repAddZeroAddresses() As DataSet
        Return GetODBCDataSet(g_CS, "select GsID, STNum, Street from " & m_AddTable & " where STNUM is NULL or STNUM = '0' or STNUM < 0 or STNUM = ''", "AddTable")
    End Function
    Private Function repAddMissingESN() As DataSet
        Return GetODBCDataSet(g_CS, "select GsID, FULLADDRESS, ESN from " & m_AddTable & " where ESN is NULL or ESN = '0' or ESN = ''", "AddTable")
    End Function
    Private Function repViewAddressPoints() As DataSet
        Return GetODBCDataSet(g_CS, "select * from " & m_AddTable, "AddTable")
    End Function
    Private Function repViewRoads() As DataSet
        Return GetODBCDataSet(g_CS, "select * from " & m_RoadTable, "RoadTable")
    End Function
    ''' <summary>
    ''' Doubling single quotes lets names such as "O'NEAL RD" match as literals inside the quoted
    ''' SQL string.
    ''' </summary>
    Private Function queryRoadsByName(ByVal argFullName As String) As DataSet
        Return GetODBCDataSet(g_CS, "select * from " & m_RoadTable & " where fullname = '" & Replace(argFullName, "'", "''") & "'", "RoadTable")
    End Function
    ''' <summary>
    ''' Shared by the grid report, repCompareRoadLayerNames and Button1_Click, each of which reads
    ''' column 0 or "fullname".
    ''' </summary>
    Private Function repRoadUniqueNames() As DataSet
        Return GetODBCDataSet(g_CS, "select Fullname from " & m_RoadTable & " group by fullname", "RoadTable")
    End Function
    ''' <summary>
    ''' Builds one row per line of the master street file, including blank lines, and fills Fullname
    ''' with the road-layer spelling when the names match ignoring case. If the file does not exist,
    ''' it returns an empty table that still has both columns.
    ''' </summary>
    Private Function repCompareMastertoName() As DataSet
        Dim xds As DataSet = GetODBCDataSet(g_CS, "select Fullname from " & m_RoadTable & " group by fullname", "RoadTable")
        Dim ds As New DataSet
        ds.Tables.Add()
        ds.Tables(0).Columns.Add("Mastername")
        ds.Tables(0).Columns.Add("Fullname")
        If IO.File.Exists(txtMasterStreetList.Text) = True Then
            Dim mstable = IO.File.ReadAllLines(txtMasterStreetList.Text)
            For Each mstr In mstable
                Dim ndRows = ds.Tables(0).Rows.Add
                ndRows(0) = mstr
            Next

            For Each dr As DataRow In ds.Tables(0).Rows
                Dim ndMaster = CType(dr(0), String)

                ' The loop does not stop at a match, so with several matches the last one found is
                ' kept.
                For Each xdr As DataRow In xds.Tables(0).Rows
                    If dr(0).ToString.ToLower = xdr(0).ToString.ToLower Then
                        dr(1) = xdr(0).ToString
                    End If
                Next
            Next

        End If

        Return ds
    End Function
    ''' <summary>
    ''' Works the other way from repCompareMastertoName: each distinct road name gets the
    ''' master-file line that matches it ignoring case, and the last matching line wins. If the file
    ''' is missing, every Mastername is null.
    ''' </summary>
    Private Function repCompareNametoMaster() As DataSet
        Dim ds As DataSet = GetODBCDataSet(g_CS, "select Fullname from " & m_RoadTable & " group by fullname", "RoadTable")
        ds.Tables(0).Columns.Add("Mastername")
        If IO.File.Exists(txtMasterStreetList.Text) = True Then
            Dim mstable = IO.File.ReadAllLines(txtMasterStreetList.Text)


            For Each dr As DataRow In ds.Tables(0).Rows
                Dim ndMaster = dr(0).ToString
                For Each mstr In mstable
                    If ndMaster.ToLower = mstr.ToLower Then dr(1) = mstr
                Next
            Next

        End If

        Return ds
    End Function
    Private Function repRoadUniqueTypes() As DataSet
        Return GetODBCDataSet(g_CS, "select Strtype from " & m_RoadTable & " group by strtype", "RoadTable")
    End Function
    Private Function repRoadMissingESN() As DataSet
        ' A road is listed when either side's ESN is null, empty or '0'.
        Return GetODBCDataSet(g_CS, "select GSID, FULLNAME, ESN_L, ESN_R from " & m_RoadTable & " where ESN_L is NULL or ESN_L = '' or ESN_L = '0' or ESN_R is NULL or ESN_R = '' or ESN_R = '0'", "RoadTable")
    End Function
    ''' <summary>
    ''' Rebuilds each road's name from STRDIR, STRNAME, STRTYPE and SUFFIX, then returns only the
    ''' rows where that rebuilt name differs from FULLNAME, ignoring case.
    ''' </summary>
    Private Function repRoadNameMismatch() As DataSet
        Dim ds As DataSet = GetODBCDataSet(g_CS, "select GSID, FULLNAME, STRDIR, STRNAME, STRTYPE, SUFFIX from " & m_RoadTable, "RoadTable")
        ds.Tables(0).Columns.Add("Flag")
        For Each row As DataRow In ds.Tables(0).Rows
            Dim ndName As String = ""
            Dim directional As String = ""
            Dim rname As String = ""
            Dim type As String = ""
            Dim suffix As String = ""
            If Not IsDBNull(row("strdir")) Then directional = row("strdir")
            If Not IsDBNull(row("strname")) Then rname = row("strname")
            If Not IsDBNull(row("strtype")) Then type = row("strtype")
            If Not IsDBNull(row("suffix")) Then suffix = row("suffix")

            ' Trimming after each join drops the spaces left by empty parts. For example, "",
            ' "MAIN", "ST", "" becomes " MAIN ST", then "MAIN ST", then "MAIN ST " and finally
            ' "MAIN ST".
            ndName = directional.Trim & " " & rname.Trim & " " & type.Trim
            ndName = ndName.Trim
            ndName &= " " & suffix
            ndName = ndName.Trim

            Dim name As String = ""
            If Not IsDBNull(row("fullname")) Then name = row("fullname")

            If name.ToLower = ndName.ToLower Then
                row("flag") = "T"
            Else
                row("flag") = "F"
            End If
        Next

        ' Select filters on the Flag column. Clone copies only the schema, so the flagged rows are
        ' copied into the new table value by value, and the table that is returned holds only the
        ' "F" rows.
        ds.Tables(0).AcceptChanges()
        Dim flagged = ds.Tables(0).Select("flag = 'F'")
        Dim xds = ds.Clone
        For Each fgr In flagged
            Dim xRow = xds.Tables(0).Rows.Add
            For i = 0 To xRow.ItemArray.Count - 1
                xRow(i) = fgr(i)
            Next
        Next

        Return xds
    End Function

    ''' <summary>
    ''' Clearing the grid first keeps an earlier result from showing while the next report runs or
    ''' after an unknown node is chosen.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim resultSet As DataSet = Nothing
        DataGridView1.DataSource = Nothing
        RaiseEvent ProcessRunning(True)
        Select Case e.Node.Name
            Case "repViewAddressPoints"
                resultSet = repViewAddressPoints()
            Case "repViewRoads"
                resultSet = repViewRoads()
            Case "repRoadUniqueNames"
                resultSet = repRoadUniqueNames()
            Case "repRoadUniqueTypes"
                resultSet = repRoadUniqueTypes()
            Case "repRoadNameMismatch"
                resultSet = repRoadNameMismatch()
            Case "repRoadMissingESN"
                resultSet = repRoadMissingESN()
            Case "repCompareRoadLayerNames"
                resultSet = repCompareRoadLayerNames()
            Case "repAddUniqueRoads"
                resultSet = repAddUniqueRoads()
            Case "repAddZeroAddresses"
                resultSet = repAddZeroAddresses()
            Case "repAddMissingESN"
                resultSet = repAddMissingESN()
            Case "repCompareNametoMaster"
                resultSet = repCompareNametoMaster()
            Case "repCompareMastertoName"
                resultSet = repCompareMastertoName()
        End Select
        If Not resultSet Is Nothing Then
            DataGridView1.DataSource = resultSet.Tables(0)
        End If
        RaiseEvent ProcessRunning(False)
    End Sub

    ''' <summary>
    ''' Handling this event keeps the grid from showing its default error dialog for cell values it
    ''' cannot display.
    ''' </summary>
    Private Sub DataGridView1_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' First sets the length and range columns to zero for every road. Then, for each distinct road
    ''' name, it loads that name's segments, links them end to start, gives each one a station and
    ''' mileage values, and writes the derived left and right address ranges back by gsid.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim sqlReset = "update " & m_RoadTable & " set rdlength = 0, msaghigh = 0, msaglow = 0, lfrom = 0, lto = 0, rfrom =0, rto = 0"
        Dim wf As New clsWorkFlows
        wf.UpdateODBCTable2(g_CS, "demo_roads", sqlReset)
        wf = Nothing
        Dim rdNames = repRoadUniqueNames()
        Dim frename As String = ""

        For Each row As DataRow In rdNames.Tables(0).Rows
            frename = row("fullname").ToString

            Dim rdList = queryRoadsByName(frename)

            ' The array is sized by the segment count; an upper bound of Count - 1 gives an empty
            ' array when there are no rows.
            Dim subSegs(rdList.Tables(0).Rows.Count - 1) As Road911
            For i = 0 To rdList.Tables(0).Rows.Count - 1
                Dim r = rdList.Tables(0).Rows(i)
                ' The geometry text becomes a point list and is projected before measuring. p0 and
                ' p1 are the first and last points, which are used for chaining.
                Dim pnts = GeoListtoPolyline(r("geolist"))
                pnts = NAD83PointstoKYSingleZone(pnts)
                subSegs(i).d = MeasureDistance2(pnts)
                subSegs(i).sta = 0
                subSegs(i).id = r("gsid")
                subSegs(i).p0 = pnts(0)
                subSegs(i).p1 = pnts(pnts.Length - 1)
                subSegs(i).nm = frename
                subSegs(i).flg = False
                subSegs(i).msaghigh = 0
                subSegs(i).msaglow = 0
                subSegs(i).order = -1
                subSegs(i).com_l = r("comm_l").ToString
                subSegs(i).com_r = r("comm_r").ToString

            Next

            ' A segment starts a chain when no other segment ends within 1.0 of its start point.
            ' Segments already placed in a chain (flg True) are skipped.
            For i = 0 To subSegs.Length - 1
                Dim isStart As Boolean = True
                If subSegs(i).flg = False Then
                    For k = 0 To subSegs.Length - 1
                        If subSegs(k).id <> subSegs(i).id Then
                            Dim d As Double = GetDistance2(subSegs(i).p0, subSegs(k).p1)
                            If d < 1.0 Then
                                isStart = False
                                Exit For
                            End If
                        End If
                    Next
                Else
                    isStart = False
                End If
                ' Each pass looks for unplaced segments whose start lies within 1.0 of the last
                ' placed end point. A found segment's station is the last station plus the last
                ' length, and the While loop ends after a pass places nothing. For example, A with
                ' d=528 gets low 0 and high 100, and then B with d=1056 gets station 528, low 100
                ' and high 300.
                If isStart = True Then
                    subSegs(i).order = 0
                    subSegs(i).sta = 0
                    subSegs(i).flg = True
                    subSegs(i).msaglow = subSegs(i).sta / 5.28
                    subSegs(i).msaghigh = subSegs(i).d / 5.28
                    Dim counter As Integer = 0
                    Dim lr = subSegs(i)
                    Dim flag As Boolean = True
                    While flag = True
                        flag = False
                        For j = 0 To subSegs.Length - 1
                            If subSegs(j).flg = False Then
                                Dim d As Double = GetDistance2(lr.p1, subSegs(j).p0)
                                If d < 1.0 Then
                                    subSegs(j).order = counter + 1
                                    subSegs(j).sta = lr.sta + lr.d
                                    subSegs(j).msaglow = subSegs(j).sta / 5.28
                                    subSegs(j).msaghigh = (subSegs(j).sta + subSegs(j).d) / 5.28
                                    subSegs(j).flg = True
                                    flag = True
                                    lr = subSegs(j)
                                    counter += 1
                                End If
                            End If
                        Next
                    End While
                Else
                    ' A segment not reached yet gets station 0 from its own length, but flg stays
                    ' False, so a later start segment can still chain through it and overwrite
                    ' these values.
                    If subSegs(i).flg = False Then
                        subSegs(i).order = 0
                        subSegs(i).sta = 0
                        subSegs(i).flg = False
                        subSegs(i).msaglow = subSegs(i).sta / 5.28
                        subSegs(i).msaghigh = subSegs(i).d / 5.28
                    End If
                End If

            Next

            Dim wrk As New clsWorkFlows
            ' Odd numbers go to the left side and even numbers to the right. Using the example
            ' above: low 0 gives lfrom 1 and rfrom 2, low 100 gives lfrom 101 and rfrom 102, and
            ' high 300 gives rto 300 and lto 299.
            For Each seg In subSegs
                Dim el As Integer
                Dim eh As Integer
                Dim ol As Integer
                Dim oh As Integer
                If seg.msaglow = 0 Then
                    el = 2
                    ol = 1
                ElseIf IsOdd(seg.msaglow) Then
                    el = seg.msaglow + 1
                    ol = seg.msaglow + 2
                Else
                    el = seg.msaglow + 2
                    ol = seg.msaglow + 1
                End If

                If IsOdd(seg.msaghigh) Then
                    eh = seg.msaghigh - 1
                    oh = seg.msaghigh
                Else
                    eh = seg.msaghigh
                    oh = seg.msaghigh - 1
                End If

                Dim sql = "update " & m_RoadTable & " set rdlength = " & seg.d.ToString & ", msaghigh = " & seg.msaghigh.ToString & ", msaglow = " & seg.msaglow.ToString & ", lfrom = " & ol.ToString & ", lto = " & oh.ToString & ", rfrom = " & el.ToString & ", rto = " & eh.ToString & "  where gsid = " & seg.id.ToString
                wrk.UpdateODBCTable2(g_CS, "demo_roads", sql)
            Next
            wrk = Nothing

            GC.Collect()

        Next

    End Sub

    ''' <summary>
    ''' Reads the county address XML with its schema, projects x1/y1 in place with
    ''' NAD83toKYSingleZone, passes the table to frmDashboard.GetLocationText with 700, and writes
    ''' the returned text to calcaddresses.csv.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim wdb As New ZalraDor.frmDashboard

        wdb.SetWebIDPath(g_RootWebIDPath)

        Dim ds As New DataSet
        ds.ReadXml(g_RootWebIDPath & "\geosearchlayers\countyaddresses.shp.gse.xml", XmlReadMode.ReadSchema)
        For Each row In ds.Tables(0).Rows
            Dim x As Double = row("x1")
            Dim y As Double = row("y1")
            Dim p As PNT2D = NAD83toKYSingleZone(x, y)
            row("x1") = p.X
            row("y1") = p.Y
        Next
        ds.AcceptChanges()
        Dim report = ""
        report = wdb.GetLocationText(700, ds)
        System.IO.File.WriteAllText(g_RootWebIDPath & "\geosearchlayers\calcaddresses.csv", report)
        wdb.Dispose()
        wdb = Nothing
    End Sub

    ''' <summary>
    ''' Abbreviates a trailing street type or direction, removes apostrophes and periods, and
    ''' updates the row by muid_g only when the result differs from the stored street ignoring case.
    ''' Streets that only need a case change are left alone.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        Dim wf As New clsWorkFlows
        Dim ds = repViewAddressPoints()
        For Each row As DataRow In ds.Tables(0).Rows
            If Not IsDBNull(row("street")) Then
                Dim s As String = row("street")
                ' Only the first matching ending in this order applies, and only a last word that
                ' is the whole suffix changes, so "DRIVE IN DRIVE" becomes "DRIVE IN DR".
                If s.ToLower.EndsWith("circle") = True Then
                    ' The replacement runs on the uppercased text, so every street that matches an
                    ' ending is written back in capitals.
                    s = System.Text.RegularExpressions.Regex.Replace(s.ToUpper, "\bCIRCLE$", "CIR")
                ElseIf s.ToLower.EndsWith("drive") = True Then
                    s = System.Text.RegularExpressions.Regex.Replace(s.ToUpper, "\bDRIVE$", "DR")
                ElseIf s.ToLower.EndsWith("lane") = True Then
                    s = System.Text.RegularExpressions.Regex.Replace(s.ToUpper, "\bLANE$", "LN")
                ElseIf s.ToLower.EndsWith("court") = True Then
                    s = System.Text.RegularExpressions.Regex.Replace(s.ToUpper, "\bCOURT$", "CT")
                ElseIf s.ToLower.EndsWith("parkway") = True Then
                    s = System.Text.RegularExpressions.Regex.Replace(s.ToUpper, "\bPARKWAY$", "PKWY")
                ElseIf s.ToLower.EndsWith(" north") = True Then
                    s = System.Text.RegularExpressions.Regex.Replace(s.ToUpper, "\bNORTH$", "N")
                ElseIf s.ToLower.EndsWith(" south") = True Then
                    s = System.Text.RegularExpressions.Regex.Replace(s.ToUpper, "\bSOUTH$", "S")
                ElseIf s.ToLower.EndsWith(" east") = True Then
                    s = System.Text.RegularExpressions.Regex.Replace(s.ToUpper, "\bEAST$", "E")
                ElseIf s.ToLower.EndsWith(" west") = True Then
                    s = System.Text.RegularExpressions.Regex.Replace(s.ToUpper, "\bWEST$", "W")
                End If
                ' Once apostrophes are removed, the value needs no quote doubling when it is
                ' placed in the update SQL below.
                s = s.Replace("'", "")
                s = s.Replace(".", "")

                If row("street").ToString.ToUpper <> s.ToUpper Then
                    Dim sql = "update " & m_AddTable & " set street ='" & s & "' where muid_g = '" & Replace(row("muid_g").ToString, "'", "''") & "'"
                    wf.UpdateODBCTable(g_CS, m_AddTable, sql)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits each road's fullname with clsNameAbbr.SplitAddress and writes the parts to strdir,
    ''' strname, strtype and suffix, with StrPostDir going into suffix. Each row is updated by
    ''' muid_g, one statement per row.
    ''' </summary>
    Private Sub butSplitFullnameintoParts_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles butSplitFullnameintoParts.LinkClicked
        Dim wf As New clsWorkFlows
        Me.Cursor = Cursors.WaitCursor
        Dim ds = GetODBCDataSet(g_CS, "select * from " & m_RoadTable, "RoadTable")
        Dim nam As New clsNameAbbr
        For Each rd As DataRow In ds.Tables(0).Rows
            Dim fullname = rd("fullname").ToString
            Dim stad As clsNameAbbr.StandardAddress = nam.SplitAddress(fullname)
            Dim sql = "update " & m_RoadTable & " set strdir = '" & Replace(stad.StrDir, "'", "''") & "', strname = '" & Replace(stad.StrName, "'", "''") & "', strtype = '" & Replace(stad.StrType, "'", "''") & "', suffix = '" & Replace(stad.StrPostDir, "'", "''") & "' where muid_g = '" & Replace(rd("muid_g").ToString, "'", "''") & "'"
            wf.UpdateODBCTable(g_CS, m_RoadTable, sql)
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Does the same split for the address table, taking the text from street instead of fullname.
    ''' </summary>
    Private Sub butSplitStreetintoParts_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles butSplitStreetintoParts.LinkClicked
        Dim wf As New clsWorkFlows
        Me.Cursor = Cursors.WaitCursor
        Dim ds = GetODBCDataSet(g_CS, "select * from " & m_AddTable, "AddTable")
        Dim nam As New clsNameAbbr
        For Each rd As DataRow In ds.Tables(0).Rows
            Dim street = rd("street").ToString
            Dim stad As clsNameAbbr.StandardAddress = nam.SplitAddress(street)
            Dim sql = "update " & m_AddTable & " set strdir = '" & Replace(stad.StrDir, "'", "''") & "', strname = '" & Replace(stad.StrName, "'", "''") & "', strtype = '" & Replace(stad.StrType, "'", "''") & "', suffix = '" & Replace(stad.StrPostDir, "'", "''") & "' where muid_g = '" & Replace(rd("muid_g").ToString, "'", "''") & "'"
            wf.UpdateODBCTable(g_CS, m_AddTable, sql)
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' For each road, it finds the first row in the exported join file whose muid_g matches
    ''' ignoring case and copies its route. Roads with no match are left unchanged.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim wf As New clsWorkFlows
        Me.Cursor = Cursors.WaitCursor
        Dim ds = GetODBCDataSet(g_CS, "select * from " & m_RoadTable, "RoadTable")
        Dim xds As New DataSet
        xds.ReadXml(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Export\GeoSearchLayer\FromArcMap\County_Roads_KYTC_Join.shp.gse.xml", XmlReadMode.ReadSchema)

        For Each seg In ds.Tables(0).Rows
            Dim muid As String = seg("muid_g")
            For Each gr In xds.Tables(0).Rows
                If muid.ToLower = gr("muid_g").ToString.ToLower Then
                    Dim route As String = ""
                    route = gr("route").ToString
                    ' A route starting with "KY-" is uppercased and has "KY-" replaced with "SR-",
                    ' so "ky-80" becomes "SR-80". Other routes are copied as they are.
                    If route.ToString.ToUpper.StartsWith("KY-") = True Then route = route.ToString.ToUpper.Replace("KY-", "SR-")
                    Dim sql = "update " & m_RoadTable & " set route = '" & Replace(route, "'", "''") & "' where muid_g = '" & Replace(muid, "'", "''") & "'"
                    wf.UpdateODBCTable(g_CS, m_RoadTable, sql)
                    Exit For
                End If
            Next

        Next


        Me.Cursor = Cursors.Default
    End Sub
End Class
