Imports GsGoAerialWorks
Imports GeoidHeightsDotNet

Imports Newtonsoft.Json
Imports System.Runtime.InteropServices




Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub cboGravityNode_DropDown(sender As Object, e As System.EventArgs) Handles cboGravityNode.DropDown
        Me.cboGravityNode.Items.Clear()
        Dim strAssetType As String = ""

        If Me.cboConnection.Text = "SQLite Layers" Then

            For Each lvItem As ListViewItem In Me.ListView1.Items
                If lvItem.SubItems(1).Text.ToLower.Contains("point") Or lvItem.SubItems(1).Text.ToLower.Contains("multipoint") Then
                    ' Layers whose text starts with "_network" are left out. The item's Name, not
                    ' its Text, is added because it carries the key that is split later.
                    If lvItem.Text.ToLower.StartsWith("_network") Then
                    Else
                        Me.cboGravityNode.Items.Add(lvItem.Name)
                    End If

                End If
            Next
        End If

    End Sub

    Private Sub cboGravityNode_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cboGravityNode.SelectedIndexChanged
        'populate points columns
        'populate dropdowns with column names

        Me.cboGravityNodeName.Items.Clear()
        Me.cboGravityReferenc.Items.Clear()
        Me.cboGravityDwnRef.Items.Clear()

        Dim strLayer As String = Me.cboGravityNode.Text

        Dim strSplit() As String = strLayer.Split("|")
        ' The item name is a "|"-separated key. Part 4 is the database passed to GetSQLite and
        ' part 1 is the table name, so the key needs at least five parts.
        Dim sourceLayerDataSet As DataSet = GetSQLite(strSplit(4), "select * from " & strSplit(1), strSplit(1))
        Try
            ' Each listed field is ticked when the layer has a column of that name and unticked
            ' otherwise. Any error is swallowed, which can leave the list partly updated.
            For fieldItemCount As Integer = 0 To Me.checkedFieldsList.Items.Count - 1
                Me.checkedFieldsList.SetItemChecked(fieldItemCount, False)

                If DataTableColumnExists(sourceLayerDataSet.Tables(0), Me.checkedFieldsList.Items(fieldItemCount)) Then

                    Me.checkedFieldsList.SetItemChecked(fieldItemCount, True)
                End If

            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cboGravityReferenc_DropDown(sender As Object, e As System.EventArgs) Handles cboGravityReferenc.DropDown

        Dim strLayer As String = Me.cboGravityNode.Text
        Dim strSplit() As String = strLayer.Split("|")
        Dim sourceLayerDataSet As DataSet = GetSQLite(strSplit(4), "select * from " & strSplit(1), strSplit(1))


        Me.cboGravityReferenc.Items.Clear()
        For Each sourceColumn As DataColumn In sourceLayerDataSet.Tables(0).Columns

            Me.cboGravityReferenc.Items.Add(sourceColumn.Caption)
        Next


    End Sub


    Private Sub cboGravityDwnRef_DropDown(sender As Object, e As System.EventArgs) Handles cboGravityDwnRef.DropDown
        Dim strLayer As String = Me.cboGravityNode.Text
        Dim strSplit() As String = strLayer.Split("|")
        Dim sourceLayerDataSet As DataSet = GetSQLite(strSplit(4), "select * from " & strSplit(1), strSplit(1))


        Me.cboGravityDwnRef.Items.Clear()
        For Each sourceColumn As DataColumn In sourceLayerDataSet.Tables(0).Columns

            Me.cboGravityDwnRef.Items.Add(sourceColumn.Caption)

        Next

    End Sub

    Private Sub cboGravityNodeName_DropDown(sender As Object, e As System.EventArgs) Handles cboGravityNodeName.DropDown
        Dim strLayer As String = Me.cboGravityNode.Text
        Dim strSplit() As String = strLayer.Split("|")
        Dim sourceLayerDataSet As DataSet = GetSQLite(strSplit(4), "select * from " & strSplit(1), strSplit(1))


        Me.cboGravityNodeName.Items.Clear()
        For Each sourceColumn As DataColumn In sourceLayerDataSet.Tables(0).Columns

            Me.cboGravityNodeName.Items.Add(sourceColumn.Caption)

        Next

    End Sub

    Private Sub butMakeLineCSV_Click(sender As System.Object, e As System.EventArgs) Handles butMakeLineCSV.Click

        ' All four selections are needed; otherwise the method returns without a message.
        If Me.cboGravityDwnRef.Text = "" Or Me.cboGravityNodeName.Text = "" Or Me.cboGravityReferenc.Text = "" Or Me.cboGravityNode.Text = "" Then
            Exit Sub
        End If

        Dim strLayer As String = Me.cboGravityNode.Text
        Dim strSplit() As String = strLayer.Split("|")

        Dim sourceLayerDataSet As DataSet = GetSQLite(strSplit(4), "select * from " & strSplit(1), strSplit(1))
        Dim strName As String = Me.cboGravityNodeName.Text
        Dim strRef As String = Me.cboGravityReferenc.Text
        Dim strDwnRef As String = Me.cboGravityDwnRef.Text

        ' VB array sizes are upper bounds, so these arrays hold Rows.Count + 1 slots. The extra
        ' last slot stays unset and is never matched, because a blank downstream value is skipped
        ' below.
        Dim filename() As String = New String(sourceLayerDataSet.Tables(0).Rows.Count) {}
        Dim fileRef() As String = New String(sourceLayerDataSet.Tables(0).Rows.Count) {}
        Dim pnts() As PNT2D = New PNT2D(sourceLayerDataSet.Tables(0).Rows.Count) {}

        Dim endpnts() As PNT2D = New PNT2D(1) {}
        Dim i As Integer = 0
        For Each Row As DataRow In sourceLayerDataSet.Tables(0).Rows
            ' Every row must have a wkt_geometry value.
            Dim singlepnt As PNT2D = GeoListtoPNT2d(Row("wkt_geometry"))
            pnts(i) = singlepnt
            Dim strNodeName As String = ""
            Dim strFileName As String = ""
            ' Blank slots can never be found by IndexOf, because an empty downstream value is
            ' skipped before the search.
            fileRef(i) = ""
            filename(i) = ""
            'get the ref value
            If Not IsDBNull(Row(strRef)) Then
                strNodeName = Row(strRef).ToString.Trim
                If Not strNodeName = "" Then
                    fileRef(i) = strNodeName
                    ' The name falls back to the reference value when the name column is null or
                    ' blank.
                    filename(i) = strNodeName

                    If Not IsDBNull(Row(strName)) Then
                        strFileName = Row(strName).ToString.Trim
                        If strFileName = "" Then
                            strFileName = strNodeName
                        End If
                        filename(i) = strFileName
                    End If

                End If

            End If
            i += 1
        Next


        i = 0
        ' Every line appended below must keep these 12 columns in this order. Only rows whose
        ' downstream reference matches another row's reference produce a line.
        Dim strAnswer As String = "line_id,fromname,toname,from_source,to_source,from_rim,to_rim,from_invert,to_invert,from_dia,from_mat,wkt_geometry" & vbNewLine

        'find the back reference
        Dim newLineGeom As String
        For Each Row As DataRow In sourceLayerDataSet.Tables(0).Rows

            Dim finddown As String = ""

            If Not IsDBNull(Row(strDwnRef)) Then
                finddown = Row(strDwnRef).ToString.Trim
            End If

            If Not finddown = "" Then
                ' IndexOf returns the first match, so when several rows share a reference value
                ' the link goes to the first of them. The index lines up with Rows because both
                ' loops walk the rows in the same order.
                Dim index As Integer = Array.IndexOf(fileRef, finddown) 'find index of downstream reference value
                If Not index = -1 Then

                    endpnts(0) = pnts(i) 'get my point geometry
                    endpnts(1) = pnts(index) 'get point geometry of the downstream reference point
                    'now make a polyline with the point geometry
                    newLineGeom = GetGeomList("polyline", endpnts)

                    'need to make string comma line here for each link then read it in the next process
                    ' line_id,fromname,toname,from_source,to_source,from_rim,to_rim,from_invert,to_invert,from_dia,from_mat,wkt_geometry
                    Dim DestRow As DataRow = sourceLayerDataSet.Tables(0).Rows(index) 'get the row of the down reference item
                    Dim strFromSource As String = ""
                    Dim strToSource As String = ""
                    ' A value of "-1" marks a missing rim or invert in the CSV.
                    Dim strFromRim As String = "-1"
                    Dim strToRim As String = "-1"
                    Dim strFromInvert As String = "-1"
                    Dim strToInvert As String = "-1"
                    Dim strDia As String = ""
                    Dim strMaterial As String = ""
                    'get the map source

                    If DataTableColumnExists(sourceLayerDataSet.Tables(0), "map_source") Then

                        If Not IsDBNull(DestRow("map_source")) Then
                            strToSource = DestRow("map_source")
                        End If
                        If Not IsDBNull(Row("map_source")) Then
                            strFromSource = Row("map_source")
                        End If

                    End If

                    'get the rim from dest or source

                    If DataTableColumnExists(sourceLayerDataSet.Tables(0), "elev") Then
                        If Not IsDBNull(DestRow("elev")) Then
                            strToRim = DestRow("elev").ToString
                        End If
                        If Not IsDBNull(Row("elev")) Then
                            strFromRim = Row("elev").ToString
                        End If


                    End If
                    If DataTableColumnExists(sourceLayerDataSet.Tables(0), "pipe1_diameter") Then
                        If Not IsDBNull(Row("pipe1_diameter")) Then


                            strDia = Row("pipe1_diameter").ToString
                        End If
                    End If

                    If DataTableColumnExists(sourceLayerDataSet.Tables(0), "pipe1_material") Then


                        If Not IsDBNull(Row("pipe1_material")) Then


                            strMaterial = Row("pipe1_material").ToString
                        End If
                    End If
                    'get the invert from dest or source
                    If DataTableColumnExists(sourceLayerDataSet.Tables(0), "pipe1_invert") Then


                        ' This needs the rim block above to run first, since it reads strToRim.
                        ' Example: a downstream elev of 100 and pipe1_invert of 8 give 100 - 8 +
                        ' 0.1 = 92.1. Without an elev column the rim stays -1, giving -8.9.
                        If Not IsDBNull(DestRow("pipe1_invert")) Then
                            Dim d As Double = Val(DestRow("pipe1_invert"))
                            strFromInvert = d.ToString
                            d = Val(strToRim) - Val(strFromInvert) + 0.1
                            strFromInvert = d.ToString
                        End If
                        ' Example: this row's elev of 102 and pipe1_invert of 6 give 102 - 6 = 96,
                        ' with no 0.1 added.
                        If Not IsDBNull(Row("pipe1_invert")) Then

                            Dim d As Double = Val(Row("pipe1_invert"))
                            strToInvert = d.ToString
                            d = Val(strFromRim) - Val(strToInvert)
                            strToInvert = d.ToString

                        End If

                    End If

                    ' strToInvert, from this row, goes in the from_invert column, and
                    ' strFromInvert, from the downstream row, goes in to_invert, so the values
                    ' follow the header. The geometry is always quoted, because WKT holds commas;
                    ' names and sources are quoted when they hold a comma or a quote.
                    Dim newLine As String = Row("ogc_fid").ToString & _
                        "," & _
                        CsvField(filename(i)) & _
                        "," & _
                        CsvField(filename(index)) & _
                        "," & _
                        CsvField(strFromSource) & _
                        "," & _
                        CsvField(strToSource) & _
                        "," & _
                        strFromRim & _
                        "," & _
                        strToRim & _
                        "," & _
                        strToInvert & _
                        "," & _
                        strFromInvert & _
                        "," & _
                        strDia & _
                        "," & _
                        strMaterial & _
                        ",""" & _
                    newLineGeom & _
                        """" & _
                        vbNewLine


                    'add new line to main outlist
                    strAnswer &= newLine

                End If
            End If
            ' i must advance for every row, linked or not, to stay aligned with pnts, filename and
            ' fileRef.
            i += 1
        Next

        Dim strDbName As String
        Dim strDbFolder As String

        GetFileName(strSplit(4), strDbName, strDbFolder)


        ' WriteAllText replaces any existing file of the same name. The header is written even
        ' when no links were found.
        System.IO.File.WriteAllText(strDbFolder & "Lines_" & strDbName & ".csv", strAnswer)

        'end of build link file================================

    End Sub

    Private Function CsvField(ByVal value As String) As String
        If value Is Nothing Then Return ""
        If value.Contains(",") Or value.Contains("""") Then
            Return """" & value.Replace("""", """""") & """"
        End If
        Return value
    End Function

    Private Function SearchArray(ByVal argS As String, ByVal sArray() As String) As Integer

    End Function



    Private Sub butGeoidUpdate_Click(sender As System.Object, e As System.EventArgs) Handles butGeoidUpdate.Click

        Dim EGM96File As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\Geoid\gsgo_geoid_0.asc"


        'get the iteration
        'take the first and last digit divided by the 1/4 resolution and get the 4 resolution values
        'read  in the resolution values BUT DROP the decimal I should end up with an integer value e.g. 3.43667
        'so the first row value that I use will have 3.4
        'make a temp file then down a temp row 21, 22 as string for geoRow 1, 2 and one for geoRow 3, 4
        'parse the row one with a space.  This gives individual columns pick the ones I need with the decimal drop
        'write out another string of four resolution values macth the value to the postion in the column array to get the value.
        'I should have 4 squares off of this result.
        'get have column array for the resolution
        'get which record no is equal to the vertex count of item
        'append column array value to propoer geoRow 1,2,3,4, strings.

        Dim bolGeoidExists As Boolean = False

        Dim worksheetList() As String
        Dim sourceLayerDataSet As DataSet

        Dim strLayer As String = Me.cboGeoidManageLayer.Text
        If strLayer = "" Then Exit Sub

        Dim strSplit() As String = strLayer.Split("|")

        sourceLayerDataSet = GetSQLite(strSplit(4), "select * from " & strSplit(1), strSplit(1))


        If DataTableColumnExists(sourceLayerDataSet.Tables(0), "_geoid") Then
            bolGeoidExists = True
        End If
        ' update read the _geoid file into memory and do a calculation for the median
        Me.Cursor = Cursors.WaitCursor
        Dim w As New clsWorkFlows
        ' Nothing is written unless the layer already has a _geoid column and the grid file
        ' exists. Otherwise only the cursor is restored, with no message.
        If bolGeoidExists = True And System.IO.File.Exists(EGM96File) Then

            ' The whole grid file is read once and reused for every point.
            worksheetList = System.IO.File.ReadAllLines(EGM96File)

            For Each sourceRow As DataRow In sourceLayerDataSet.Tables(0).Rows

                Dim getPoint As PNT2D = GeoListtoPNT2d(sourceRow("wkt_geometry"))

                Dim gX As Double = getPoint.X
                ' Longitude is moved up by 360, then offset by 230, and latitude by 24, so indexes
                ' count from that corner of the grid. Example: lon -85 gives 275 and then 45, and
                ' 45 / 0.016666666 is about 2700 columns. A point with a negative offset gives a
                ' negative index and throws.
                gX = 360 + gX
                Dim gY As Double = getPoint.Y
                Dim trueX As Double = gX - 230
                Dim trueY As Double = gY - 24

                Dim res1_4 As Integer
                res1_4 = 1
                'make a temp file then down a temp row 21, 22 as string for geoRow 1, 2 and one for geoRow 3, 4
                'two compute strings for use
                Dim GeoString(3) As String
                Dim XFraction As Double
                Dim YFraction As Double
                ' The two passes read two neighbouring grid rows, floor + 1 and floor + 2, and
                ' take two adjacent columns from each. Pass 1 fills GeoString(0) and (1), and pass
                ' 2 fills (2) and (3).
                For X = 1 To 2
                    Dim GeoRow As Integer

                    Dim YResult As Double = trueY / 0.016666666666
                    ' The integer part is the text before ".", and ToString uses the invariant
                    ' culture, so "." is the decimal point. A whole value has no "." and is used
                    ' as it is. The fraction left over is always from 0 up to 1.
                    Dim YSplit() As String = YResult.ToString(System.Globalization.CultureInfo.InvariantCulture).Split(".")
                    GeoRow = YSplit(0)
                    YResult = YResult - GeoRow
                    YFraction = YResult

                    ' determine the number of iterations
                    'read the resolution number
                    'need to keep the 10ths value for the rows.  See below

                    'find out what the starting row is

                    Dim GeoRowYH As Double = trueY / 0.016666666
                    Dim RowYHSplit() As String = GeoRowYH.ToString(System.Globalization.CultureInfo.InvariantCulture).Split(".")

                    Dim GeoRowMark As Integer = CInt(RowYHSplit(0)) + X
                    'modify the georow mark
                    GeoRowMark = GeoRowMark + (GeoRowMark - 1) * 525

                    Dim actYRow As New List(Of String)


                    ' split the columns up by space

                    For GeoRowY = 0 To 525
                        ' Repeated spaces give empty tokens, which are skipped so that token
                        ' positions match grid columns. Reading past the last line throws for
                        ' points beyond the north end of the grid.
                        Dim cols() As String = worksheetList(GeoRowMark + GeoRowY).Split(" ")
                        For Each col In cols
                            If Not col.Trim = "" Then

                                actYRow.Add(col)
                            End If


                        Next
                    Next

                    Dim GeoCol As Integer
                    Dim XResult As Double = trueX / 0.016666666
                    Dim XSplit() As String = XResult.ToString(System.Globalization.CultureInfo.InvariantCulture).Split(".")
                    GeoCol = XSplit(0)
                    XResult = XResult - GeoCol
                    XFraction = XResult

                    'find the strings
                    Dim PntA As String = actYRow(GeoCol)
                    ' GeoCol + 1 must still fall inside the row's tokens.
                    Dim PntB As String = actYRow(GeoCol + 1)

                    If X = 1 Then
                        GeoString(0) = PntA
                        GeoString(1) = PntB
                    Else
                        GeoString(2) = PntA
                        GeoString(3) = PntB

                    End If

                    ' This picks the quarter of the cell the point falls in. Both passes compute
                    ' the same fractions, so the second pass sets the same value. When the X
                    ' fraction is above 0.5 and the Y fraction is exactly 0.5, no branch matches
                    ' and the 1 set above is kept.
                    If XResult <= 0.5 And YResult <= 0.5 Then
                        res1_4 = 1

                    ElseIf XResult <= 0.5 And YResult > 0.5 Then
                        res1_4 = 2

                    ElseIf XResult > 0.5 And YResult > 0.5 Then
                        res1_4 = 4
                    ElseIf XResult > 0.5 And YResult < 0.5 Then
                        res1_4 = 3
                    End If

                Next
                'now do the median calc

                Dim vertexCount As Integer = 6
                'use move a square with the 2.0 resolution

                Dim GeoAvg As Double
                GeoAvg = 0

                For Each geoCode In GeoString
                    GeoAvg = GeoAvg + Val(geoCode)
                Next

                ' Start from the mean of the four corners. B and R are means along each row, and T
                ' and L are means along each column. Example: corners 10, 12, 14 and 16 give a
                ' mean of 13, with B 11, R 15, T 12 and L 14.
                Dim outGeoid As Double = GeoAvg / 4
                Dim deltaB As Double = (Val(GeoString(0)) + Val(GeoString(1))) / 2
                Dim deltaR As Double = (Val(GeoString(2)) + Val(GeoString(3))) / 2
                Dim deltaT As Double = (Val(GeoString(0)) + Val(GeoString(2))) / 2
                Dim deltaL As Double = (Val(GeoString(1)) + Val(GeoString(3))) / 2
                'corner
                Dim deltaTL As Double = (Val(GeoString(0)) + deltaB) / 2
                Dim deltaTB As Double = (Val(GeoString(0)) + deltaT) / 2
                Dim deltaTR As Double = (Val(GeoString(2)) + deltaR) / 2
                Dim deltaTT As Double = (Val(GeoString(1)) + deltaL) / 2
                Dim deltaLL As Double = (Val(GeoString(1)) + deltaB) / 2
                Dim deltaLB As Double = (Val(GeoString(2)) + deltaT) / 2
                Dim deltaLTR As Double = (Val(GeoString(3)) + deltaR) / 2
                Dim deltaRTT As Double = (Val(GeoString(3)) + deltaL) / 2

                Dim deltaCB As Double
                Dim deltaCR As Double
                Dim deltaCT As Double
                Dim deltaCL As Double

                ' This refines in two levels. First it averages the cell mean, the chosen corner
                ' and that corner's two edge midpoints. Then it picks a sub-quarter by the 0.25 or
                ' 0.75 split and averages again. The temp value keeps the full-cell mean for the C
                ' midpoints.
                Select Case res1_4
                    Case 1
                        Dim tempTL As Double = outGeoid
                        'store this value
                        'need center tempTL and calc again

                        outGeoid = (outGeoid + Val(GeoString(0)) + deltaB + deltaT) / 4
                        '"from invert") = (TL + B) / 2
                        deltaCB = (deltaB + tempTL) / 2
                        '"from invert") = (TL + R) / 2
                        deltaCR = (tempTL + deltaR) / 2
                        '"from invert") = (TL + T) / 2
                        deltaCT = (deltaT + tempTL) / 2
                        '"from invert") = (TL + L) / 2
                        deltaCL = (tempTL + deltaL) / 2
                        'using the center seems more correct and the better answer but I need TL of cell to use the center correctly
                        If YFraction <= 0.25 And XFraction <= 0.25 Then


                            ' Example with the corners above: the first step gives (13 + 10 + 11 +
                            ' 12) / 4 = 11.5, TL is 10.5 and TB is 11, so this gives (11.5 + 10 +
                            ' 10.5 + 11) / 4 = 10.75.
                            outGeoid = (outGeoid + Val(GeoString(0)) + deltaTL + deltaTB) / 4


                        ElseIf YFraction <= 0.25 And XFraction > 0.25 Then
                            outGeoid = (outGeoid + deltaB + deltaTL + deltaCB) / 4

                        ElseIf YFraction > 0.25 And XFraction <= 0.25 Then
                            outGeoid = (outGeoid + deltaT + deltaCT + deltaTB) / 4

                        ElseIf YFraction > 0.25 And XFraction > 0.25 Then
                            outGeoid = (outGeoid + deltaCT + tempTL + deltaCB) / 4

                        End If
                    Case 2
                        Dim tempTR As Double = outGeoid

                        outGeoid = (outGeoid + Val(GeoString(2)) + deltaR + deltaT) / 4


                        '"from invert") = (TR + B) / 2
                        deltaCB = (deltaB + tempTR) / 2
                        '"from invert") = (TR + R) / 2
                        deltaCR = (tempTR + deltaR) / 2
                        '"from invert") = (TR + T) / 2
                        deltaCT = (deltaT + tempTR) / 2
                        '"from invert") = (TR + L) / 2
                        deltaCL = (tempTR + deltaL) / 2
                        'using the center seems more correct and the better answer
                        If YFraction <= 0.75 And XFraction <= 0.25 Then

                            outGeoid = (outGeoid + deltaT + deltaCT + deltaLB) / 4


                        ElseIf YFraction <= 0.75 And XFraction > 0.25 Then
                            outGeoid = (outGeoid + tempTR + deltaCR + deltaCT) / 4


                        ElseIf YFraction > 0.75 And XFraction <= 0.25 Then
                            outGeoid = (outGeoid + deltaLB + deltaTR + Val(GeoString(2))) / 4

                        ElseIf YFraction > 0.75 And XFraction > 0.25 Then
                            outGeoid = (outGeoid + deltaTR + deltaR + deltaCR) / 4
                        End If
                    Case 3
                        Dim tempBL As Double = outGeoid

                        outGeoid = (outGeoid + Val(GeoString(1)) + deltaB + deltaL) / 4

                        '"from invert") = (BL + B) / 2
                        deltaCB = (deltaB + tempBL) / 2
                        '"from invert") = (BL + R) / 2
                        deltaCR = (tempBL + deltaR) / 2
                        '"from invert") = (BL + T) / 2
                        deltaCT = (deltaT + tempBL) / 2
                        '"from invert") = (BL + L) / 2
                        deltaCL = (tempBL + deltaL) / 2

                        'using the center seems more correct and the better answer
                        If YFraction <= 0.25 And XFraction <= 0.75 Then

                            outGeoid = (outGeoid + deltaB + deltaCB + deltaLL) / 4


                        ElseIf YFraction <= 0.25 And XFraction > 0.75 Then
                            outGeoid = (outGeoid + deltaLL + deltaTT + Val(GeoString(1))) / 4


                        ElseIf YFraction > 0.25 And XFraction <= 0.75 Then
                            outGeoid = (outGeoid + deltaCB + tempBL + deltaCL) / 4

                        ElseIf YFraction > 0.25 And XFraction > 0.75 Then
                            outGeoid = (outGeoid + deltaCL + deltaL + deltaTT) / 4
                        End If
                    Case 4
                        Dim tempBR As Double = outGeoid

                        outGeoid = (outGeoid + Val(GeoString(3)) + deltaR + deltaL) / 4

                        '"from invert") = (BR + B) / 2
                        deltaCB = (deltaB + tempBR) / 2
                        '"from invert") = (BR + R) / 2
                        deltaCR = (tempBR + deltaR) / 2
                        '"from invert") = (BR + T) / 2
                        deltaCT = (deltaT + tempBR) / 2
                        '"from invert") = (BR + L) / 2
                        deltaCL = (tempBR + deltaL) / 2


                        'using the center seems more correct and the better answer
                        If YFraction <= 0.75 And XFraction <= 0.75 Then

                            outGeoid = (outGeoid + deltaCR + tempBR + deltaCL) / 4

                        ElseIf YFraction <= 0.75 And XFraction > 0.75 Then
                            outGeoid = (outGeoid + deltaRTT + deltaL + deltaCL) / 4


                        ElseIf YFraction > 0.75 And XFraction <= 0.75 Then
                            outGeoid = (outGeoid + deltaCR + deltaR + deltaLTR) / 4


                        ElseIf YFraction > 0.75 And XFraction > 0.75 Then
                            outGeoid = (outGeoid + deltaLTR + deltaRTT + Val(GeoString(3))) / 4
                        End If
                End Select




                ' There is one update per point, keyed on ogc_fid. The value is written as quoted
                ' text in the current culture's number format.
                w.UpdateSQLITETable2(strSplit(4), strSplit(1), "update " & strSplit(1) & " set _geoid = '" & outGeoid.ToString & "' where ogc_fid = " & sourceRow("ogc_fid").ToString)
            Next
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub cboGeoidManage_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboGeoidManage.SelectedIndexChanged
        Me.cboGeoidManageLayer.Items.Clear()

        Dim strAssetType As String = ""

        Select Case Me.cboGeoidManage.Text
            Case "SQLite Layers"

                If Me.cboConnection.Text = "SQLite Layers" Then
                    For Each lvItem As ListViewItem In Me.ListView1.Items

                        If lvItem.SubItems(1).Text.ToLower.Contains("point") Or lvItem.SubItems(1).Text.ToLower.Contains("multipoint") Then
                            If lvItem.Text.ToLower.StartsWith("_network") Then
                            Else
                                Me.cboGeoidManageLayer.Items.Add(lvItem.Name)
                            End If

                        End If
                    Next
                End If

            Case Else
        End Select
        ' The first layer is selected so the update button has a layer without a further choice.
        If Me.cboGeoidManageLayer.Items.Count > 0 Then Me.cboGeoidManageLayer.SelectedIndex = 0
    End Sub

    Private Sub butGeoidCalc_Click(sender As System.Object, e As System.EventArgs) Handles butGeoidCalc.Click
        'test point 37.931089, -76.022148
        Dim MyGeoid As New clsGeoid12
        Dim degordiff As Double = MyGeoid.GetGeoidHt(Val(txtGeoidLat.Text), Val(txtGeoidLng.Text))
        Dim dblUndulation As Double

        Dim strOut As String = ""
        strOut &= txtGeoidLat.Text & vbNewLine
        strOut &= txtGeoidLng.Text & vbNewLine
        strOut &= Format(degordiff, "0.00") & " meters" & vbNewLine

        dblUndulation = GeoidHeights.undulation(Val(txtGeoidLat.Text), Val(txtGeoidLng.Text))
        strOut &= Format(dblUndulation, "0.00") & " meters EGM_96" & vbNewLine

        strOut &= MyGeoid.ProcessTime.ToString & " milliseconds" & vbNewLine
        strOut &= MyGeoid.LoadTime.ToString & " milliseconds" & vbNewLine

        ' Val gives 0 for text it cannot read, so blank boxes query latitude 0, longitude 0.
        ' Latitude goes first in every call.
        Dim kyapedElev As String = GetKYAPEDElevation(Val(txtGeoidLat.Text), Val(txtGeoidLng.Text))
        strOut &= kyapedElev & " kyaped_dem" & vbNewLine


        Dim inElev As String = GetIndianaElevation(Val(txtGeoidLat.Text), Val(txtGeoidLng.Text))
        strOut &= (inElev & " indiana_elev") & vbNewLine


        Dim ohElev As String = GetOhioElevation(Val(txtGeoidLat.Text), Val(txtGeoidLng.Text))
        strOut &= ohElev & " ohio_elev" & vbNewLine


        Dim wvElev As String = GetWestVirginiaElevation(Val(txtGeoidLat.Text), Val(txtGeoidLng.Text))
        strOut &= wvElev & " wv_elev" & vbNewLine


        Me.txtGeoidResults.Text = strOut
        Me.txtGeoidResults.ScrollBars = ScrollBars.Vertical


    End Sub
End Class
