' Builds a grouped summary of the rows in a single DataSet layer and prints it as a paged grid.
' SetLayer stores the layer and fills the field pickers through the layer combo's change handler.
' Button1 then copies each source row into a work table, builds a lowercase group key from up to
' eight chained grouping fields, sorts by that key, and walks the sorted rows to emit one summary
' row per group with a count and an optional aggregated value. The summary is bound to
' DataGridView1. For printing, BeginPrint splits the grid into column and row bands in the pages
' dictionary, and PrintPage then draws one entry per call.
Imports System.Drawing.Printing
Imports JaldeLix.modJaldeLix

Public Class frmReporter
    ''' <summary>
    ''' Keyed by print order: key = rowBand * maxPagesWide + columnBand. Rebuilt in every BeginPrint
    ''' and read by PrintPage.
    ''' </summary>
    Dim pages As Dictionary(Of Integer, pageDetails)
    Dim maxPagesWide As Integer
    Dim maxPagesTall As Integer
    Dim m_XMLLayer As DataSet
    ''' <summary>
    ''' Slice of the grid shown on one printed page: a run of columns starting at startCol and a run
    ''' of rows starting at startRow.
    ''' </summary>
    Private Structure pageDetails
        Public columns As Integer
        Public rows As Integer
        Public startCol As Integer
        Public startRow As Integer
    End Structure


    ''' <summary>
    ''' m_XMLLayer must be assigned before SelectedIndex is set, because selecting index 0 on the
    ''' first call raises SelectedIndexChanged, which reads the layer's first table to fill the
    ''' field combos.
    ''' </summary>
    Friend Sub SetLayer(argXML As DataSet, argName As String)
        m_XMLLayer = argXML
        cboLayers.Items.Add(argName)
        cboLayers.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Resets every grouping and sum picker and refills them from the current layer, so no field
    ''' name from an earlier layer stays selected. cboSumType and cboUnits must already hold items
    ''' at design time, or setting SelectedIndex to 0 fails.
    ''' </summary>
    Private Sub cboLayers_TextChanged(sender As Object, e As EventArgs) Handles cboLayers.SelectedIndexChanged
        chkSelection.Checked = False
        chkSelection.Enabled = False
        cboGroup1.Items.Clear()
        cboGroup2.Items.Clear()
        cboGroup3.Items.Clear()
        cboGroup4.Items.Clear()
        cboGroup5.Items.Clear()
        cboGroup6.Items.Clear()
        cboGroup7.Items.Clear()
        cboGroup8.Items.Clear()


        cboSum.Items.Clear()

        cboGroup1.Text = ""
        cboGroup2.Text = ""
        cboGroup3.Text = ""
        cboGroup4.Text = ""
        cboGroup5.Text = ""
        cboGroup6.Text = ""
        cboGroup7.Text = ""
        cboGroup8.Text = ""

        cboSum.Text = ""

        FillCBOwithFields(cboGroup1)
        FillCBOwithFields(cboGroup2)
        FillCBOwithFields(cboGroup3)
        FillCBOwithFields(cboGroup4)
        FillCBOwithFields(cboGroup5)
        FillCBOwithFields(cboGroup6)
        FillCBOwithFields(cboGroup7)
        FillCBOwithFields(cboGroup8)
        FillCBOwithFields(cboSum)

        cboSumType.SelectedIndex = 0
        cboUnits.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Adds one entry per column of the layer's first table, in column order. Entries are captions,
    ''' and Button1 later uses them as column names when reading rows.
    ''' </summary>
    Private Sub FillCBOwithFields(cbo As ComboBox)
        For Each Column As DataColumn In m_XMLLayer.Tables(0).Columns
            cbo.Items.Add(Column.Caption)

        Next

    End Sub

    ''' <summary>
    ''' Nothing runs without a first grouping field, because every later level is only read when the
    ''' level above it is set.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If cboGroup1.Text = "" Then Exit Sub

        ' Clears the previous result first so the grid is empty while the new summary is built.
        DataGridView1.DataSource = Nothing
        DataGridView1.RowCount = 0
        DataGridView1.ColumnCount = 0
        Me.Cursor = Cursors.WaitCursor
        Button1.Enabled = False

        Dim xmlReport As DataSet
        xmlReport = New DataSet
        xmlReport.Tables.Add()
        ' ID and Group are helper columns used for sorting and change detection, and both are
        ' removed before display.
        xmlReport.Tables(0).Columns.Add("ID", GetType(Integer))
        xmlReport.Tables(0).Columns.Add("Group", GetType(String))

        Dim sumColumn As String
        Dim newColumn As String
        Dim concat As String
        concat = ""
        Try

            Dim fldTable As DataTable
            fldTable = m_XMLLayer.Tables(0)


            Dim grp1 As String
            grp1 = ""
            ' A level is used only when its text is non-blank and DataTableColumnExists reports
            ' true. Otherwise its grpN stays "", which also stops every deeper level in the row
            ' loop.
            If cboGroup1.Text <> "" Then

                Try

                    If DataTableColumnExists(fldTable, cboGroup1.Text) Then
                        grp1 = cboGroup1.Text
                        xmlReport.Tables(0).Columns.Add(grp1, GetType(String))
                    End If
                Catch ex As Exception
                End Try
            End If

            Dim grp2 As String
            grp2 = ""
            If cboGroup2.Text <> "" Then
                Try
                    If DataTableColumnExists(fldTable, cboGroup2.Text) Then
                        grp2 = cboGroup2.Text
                        xmlReport.Tables(0).Columns.Add(grp2, GetType(String))
                    End If
                Catch ex As Exception
                End Try
            End If

            Dim grp3 As String
            grp3 = ""
            If cboGroup3.Text <> "" Then
                Try
                    If DataTableColumnExists(fldTable, cboGroup3.Text) Then
                        grp3 = cboGroup3.Text
                        xmlReport.Tables(0).Columns.Add(grp3, GetType(String))
                    End If
                Catch ex As Exception
                End Try
            End If
            Dim grp4 As String
            grp4 = ""
            If cboGroup4.Text <> "" Then
                Try
                    If DataTableColumnExists(fldTable, cboGroup4.Text) Then
                        grp4 = cboGroup4.Text
                        xmlReport.Tables(0).Columns.Add(grp4, GetType(String))
                    End If
                Catch ex As Exception
                End Try
            End If
            Dim grp5 As String
            grp5 = ""
            If cboGroup5.Text <> "" Then
                Try
                    If DataTableColumnExists(fldTable, cboGroup5.Text) Then
                        grp5 = cboGroup5.Text
                        xmlReport.Tables(0).Columns.Add(grp5, GetType(String))
                    End If
                Catch ex As Exception
                End Try
            End If
            Dim grp6 As String
            grp6 = ""
            If cboGroup6.Text <> "" Then
                Try
                    If DataTableColumnExists(fldTable, cboGroup6.Text) = True Then
                        grp6 = cboGroup6.Text
                        xmlReport.Tables(0).Columns.Add(grp6, GetType(String))
                    End If
                Catch ex As Exception
                End Try
            End If
            Dim grp7 As String
            grp7 = ""
            If cboGroup7.Text <> "" Then
                Try
                    If DataTableColumnExists(fldTable, cboGroup7.Text) Then
                        grp7 = cboGroup7.Text
                        xmlReport.Tables(0).Columns.Add(grp7, GetType(String))
                    End If
                Catch ex As Exception
                End Try
            End If
            Dim grp8 As String
            grp8 = ""
            If cboGroup8.Text <> "" Then
                Try
                    If DataTableColumnExists(fldTable, cboGroup8.Text) Then
                        grp8 = cboGroup8.Text
                        xmlReport.Tables(0).Columns.Add(grp8, GetType(String))
                    End If
                Catch ex As Exception
                End Try
            End If
            ' The value column is named from the aggregate and the field, e.g. "Sum_Length".
            ' newColumn and sumColumn both stay Nothing when no sum field is chosen, and the later
            ' Is Nothing checks depend on that.
            If cboSum.Text <> "" Then
                newColumn = cboSumType.Text & "_" & cboSum.Text
                xmlReport.Tables(0).Columns.Add(newColumn, GetType(String))

                sumColumn = ""
                If cboSum.Text <> "" Then
                    Try
                        If DataTableColumnExists(fldTable, cboSum.Text) Then
                            sumColumn = cboSum.Text
                        End If
                    Catch ex As Exception
                    End Try
                End If

            End If


            ' _cnt is left empty in the work rows. It only receives a value in the summary rows
            ' built from the cloned schema.
            xmlReport.Tables(0).Columns.Add("_cnt", GetType(Integer))

            Dim idx As Integer
            Dim dr, dr2 As DataRow

            idx = 0

            ' Copies each source row into the work table, numbering rows from 0 in ID.
            For Each dr In fldTable.Rows
                dr2 = xmlReport.Tables(0).Rows.Add()

                concat = ""
                ' The key is built top-down and stops at the first blank level. For example, Road
                ' = "Main" and Type = "Paved" give "main|paved|". The lowercase conversion makes
                ' "MAIN" and "main" fall into the same group, and the trailing pipes keep "a"+"bc"
                ' apart from "ab"+"c".
                If grp1 <> "" Then
                    dr2(grp1) = dr(grp1).ToString()
                    concat = dr(grp1).ToString.ToLower & "|"
                    If grp2 <> "" Then
                        dr2(grp2) = dr(grp2).ToString()
                        concat = concat & dr(grp2).ToString.ToLower & "|"
                        If grp3 <> "" Then
                            dr2(grp3) = dr(grp3).ToString()
                            concat = concat & dr(grp3).ToString.ToLower & "|"
                            If grp4 <> "" Then
                                dr2(grp4) = dr(grp4).ToString()
                                concat = concat & dr(grp4).ToString.ToLower & "|"
                                If grp5 <> "" Then
                                    dr2(grp5) = dr(grp5).ToString()
                                    concat = concat & dr(grp5).ToString.ToLower & "|"
                                    If grp6 <> "" Then
                                        dr2(grp6) = dr(grp6).ToString()
                                        concat = concat & dr(grp6).ToString.ToLower & "|"
                                        If grp7 <> "" Then
                                            dr2(grp7) = dr(grp7).ToString()
                                            concat = concat & dr(grp7).ToString.ToLower & "|"
                                            If grp8 <> "" Then
                                                dr2(grp8) = dr(grp8).ToString()
                                                concat = concat & dr(grp8).ToString.ToLower & "|"
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                dr2("id") = idx
                dr2("group") = concat
                If sumColumn Is Nothing = False Then
                    If sumColumn <> "" Then
                        ' The value is stored as text. Val later reads its leading number and
                        ' gives 0 for empty or non-numeric text.
                        dr2(newColumn) = dr(sumColumn).ToString.ToLower
                    End If
                End If

                idx += 1
            Next

            Dim tempTable As DataRow()
            ' Every ID is at least 0, so the filter keeps all rows. The sort by the Group key
            ' places all rows of each group next to each other, which the break loop below relies
            ' on.
            tempTable = xmlReport.Tables(0).Select("id >= 0", "group")

            Dim xmlSummary As DataSet
            ' Clone copies only the schema, so summary rows get the same columns, including the
            ' grouping fields, the value column and _cnt.
            xmlSummary = xmlReport.Clone()

            Dim prevRow As DataRow
            prevRow = Nothing
            Dim newDr As DataRow
            Dim catTot As Integer
            Dim dbcnt As Integer
            Dim catSum As Double
            Dim tempGrp As String
            Dim testcnt As Integer
            catTot = 0
            dbcnt = 0
            catSum = 0
            tempGrp = ""
            testcnt = 0
            Dim sumArray = New List(Of Double)

            ' This is a control-break pass. Rows are counted and accumulated while the key matches
            ' tempGrp. On the first row with a new key, the previous group is written out and the
            ' accumulators restart from this row.
            For Each dr In tempTable
                testcnt += 1
                ' The first row seeds the current key and the representative row, so it falls into
                ' the matching branch.
                If prevRow Is Nothing Then
                    tempGrp = dr("group")
                    prevRow = dr
                End If

                If dr("group") = tempGrp Then
                    catTot += 1

                    If newColumn Is Nothing = False Then
                        ' catSum keeps the running total used by sum and average. sumArray keeps
                        ' every value so min and max can be taken when the group closes.
                        catSum += Val(dr(newColumn).ToString)
                        sumArray.Add(Val(dr(newColumn).ToString))
                    End If
                Else
                    ' The group's descriptive fields come from prevRow, its last sorted row. All
                    ' rows in a group share the same key values.
                    newDr = xmlSummary.Tables(0).Rows.Add()

                    For Each col In xmlSummary.Tables(0).Columns

                        newDr(col.caption) = prevRow(col.caption)

                    Next

                    ' Average divides the total by the count, e.g. 30 over 3 rows gives 10.
                    ' DefaultIfEmpty makes min or max return 0 when no values were gathered. Sum
                    ' leaves the total unchanged.
                    Select Case cboSumType.Text.ToLower
                        Case "sum"
                        Case "ave"
                            catSum = catSum / catTot
                        Case "min"
                            catSum = sumArray.DefaultIfEmpty.Min
                        Case "max"
                            catSum = sumArray.DefaultIfEmpty.Max
                    End Select
                    ' Source values are treated as feet or square feet. For example, 10560 "to
                    ' miles" gives 2.00, and 87120 "to acres" gives 2.00. Any other choice leaves
                    ' the value as is.
                    Select Case cboUnits.Text.ToLower
                        Case "to miles"
                            catSum = catSum / 5280
                        Case "to acres"
                            catSum = catSum / 43560
                        Case Else
                            'sqft

                    End Select
                    If newColumn Is Nothing = False Then
                        ' The result is stored as text with two decimals, e.g. 2 becomes "2.00".
                        newDr(newColumn) = Format(catSum, "0.00")
                    End If

                    newDr("_cnt") = catTot
                    ' dbcnt totals the rows across all groups so it can be compared with the
                    ' sorted row count.
                    dbcnt += catTot
                    catSum = 0
                    catTot = 0
                    sumArray.Clear()
                    tempGrp = dr("group")

                    ' The row that broke the group opens the next group with a count of 1 and its
                    ' own value.
                    catTot += 1

                    If newColumn Is Nothing = False Then
                        catSum += Val(dr(newColumn).ToString)
                        sumArray.Add(Val(dr(newColumn).ToString))
                    End If

                    prevRow = dr
                End If

            Next

            ' The loop only writes a group when the key changes, so the last group is written
            ' here. prevRow is still Nothing when the layer has no rows, and then no summary row
            ' is added.
            If prevRow Is Nothing = False Then

                newDr = xmlSummary.Tables(0).Rows.Add()
                For Each col In xmlSummary.Tables(0).Columns
                    newDr(col.caption) = prevRow(col.caption)

                Next

                Select Case cboSumType.Text.ToLower
                    Case "sum"
                    Case "ave"
                        catSum = catSum / catTot
                    Case "min"
                        catSum = sumArray.DefaultIfEmpty.Min
                    Case "max"
                        catSum = sumArray.DefaultIfEmpty.Max
                End Select
                Select Case cboUnits.Text.ToLower
                    Case "to miles"
                        catSum = catSum / 5280
                    Case "to acres"
                        catSum = catSum / 43560
                    Case Else
                        'sqft
                End Select
                If newColumn Is Nothing = False Then
                    newDr(newColumn) = Format(catSum, "0.00")
                End If
                newDr("_cnt") = catTot
                dbcnt += catTot
            End If

            Debug.WriteLine(tempTable.Length & "," & dbcnt)
            ' Removing index 0 twice drops ID and then Group, which has moved to index 0, leaving
            ' the grouping fields, the value and _cnt.
            xmlSummary.Tables(0).Columns.RemoveAt(0)
            xmlSummary.Tables(0).Columns.RemoveAt(0)
            DataGridView1.DataSource = xmlSummary.Tables(0)

        Catch ex As Exception
        End Try
        Button1.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub PrintDocument1_BeginPrint(sender As Object, e As PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' Zero margins with OriginAtMargins put drawing coordinates at the page edge. The 40-unit
        ' reserve and the title height give the space that remains for the grid.
        PrintDocument1.OriginAtMargins = True
        PrintDocument1.DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)

        pages = New Dictionary(Of Integer, pageDetails)

        Dim printableWidth As Integer = CInt(PrintDocument1.DefaultPageSettings.PrintableArea.Width) - 40
        Dim printableHeight As Integer = CInt(PrintDocument1.DefaultPageSettings.PrintableArea.Height) - 40 - Me.Label1.Height

        'first figure out how many pages wide we need
        Dim pageCtr As Integer = 0
        ' Page 0 always exists, so even an empty grid yields one column band.
        pages.Add(pageCtr, New pageDetails)

        Dim cols As Integer = 0
        ' Widths are measured from the row-header width because every page repeats the row-header
        ' column.
        Dim width As Integer = DataGridView1.RowHeadersWidth

        For C As Integer = 0 To DataGridView1.Columns.Count - 1

            ' A column that would reach or pass the printable width closes the current band and
            ' starts the next band with that column. For example, with a printable width of 760,
            ' headers of 40 and three columns of 300: 340 and 640 fit, 940 does not, so page 0
            ' gets 2 columns and page 1 starts at column 2.
            If width + DataGridView1.Columns(C).Width < printableWidth Then
                width += DataGridView1.Columns(C).Width
                cols += 1
            Else

                pages(pageCtr) = New pageDetails With {.columns = cols, .rows = 0, .startCol = pages(pageCtr).startCol}

                'start next page
                width = DataGridView1.RowHeadersWidth + DataGridView1.Columns(C).Width
                cols = 1
                pageCtr = pageCtr + 1
                pages.Add(pageCtr, New pageDetails With {.startCol = C})
            End If
            ' The last band has not been closed by an overflow, so its column count is set here.
            ' Bands already given a count are left alone.
            If C = DataGridView1.Columns.Count - 1 Then
                If pages(pageCtr).columns = 0 Then
                    pages(pageCtr) = New pageDetails With {.columns = cols, .rows = 0, .startCol = pages(pageCtr).startCol}
                End If
            End If
        Next

        ' Keys so far run from 0 upward, so the highest key plus one is the number of column
        ' bands.
        maxPagesWide = pages.Keys.Max + 1

        pageCtr = 0
        Dim rows As Integer = 0
        Dim height As Integer = DataGridView1.ColumnHeadersHeight

        ' Rows are split the same way as columns, with the column-header height counted on every
        ' page. Each row band holds one page per column band.
        For R As Integer = 0 To DataGridView1.Rows.Count - 2

            If height + DataGridView1.Rows(R).Height < printableHeight Then
                height += DataGridView1.Rows(R).Height
                rows += 1
            Else
                ' Closing a row band sets the row count on each of its maxPagesWide pages, which
                ' sit at consecutive keys from pageCtr.
                pages(pageCtr) = New pageDetails With {.columns = pages(pageCtr).columns, .rows = rows, .startCol = pages(pageCtr).startCol, .startRow = pages(pageCtr).startRow}

                'complete processing for width for the pages that we are closing, if we have multiple pages wide already filled, then we assume they are correct.

                For w As Integer = 1 To maxPagesWide - 1

                    pages(pageCtr + w) = New pageDetails With {.columns = pages(pageCtr + w).columns, .rows = rows, .startCol = pages(pageCtr + w).startCol, .startRow = pages(pageCtr).startRow}

                Next

                'start next page
                pageCtr = pageCtr + maxPagesWide
                ' The next band's pages take their column layout from band 0 (keys 0 to
                ' maxPagesWide - 1) and start at row R, which did not fit on the previous band.
                For w As Integer = 0 To maxPagesWide - 1
                    pages.Add(pageCtr + w, New pageDetails With {.columns = pages(w).columns, .rows = 0, .startCol = pages(w).startCol, .startRow = R})
                Next

                height = DataGridView1.ColumnHeadersHeight + DataGridView1.Rows(R).Height
                rows = 1
            End If
            ' When the row walk ends, the open band's pages get their row count unless one was
            ' already set.
            If R = DataGridView1.Rows.Count - 2 Then
                For w As Integer = 0 To maxPagesWide - 1
                    If pages(pageCtr + w).rows = 0 Then
                        pages(pageCtr + w) = New pageDetails With {.columns = pages(pageCtr + w).columns, .rows = rows, .startCol = pages(pageCtr + w).startCol, .startRow = pages(pageCtr + w).startRow}
                    End If
                Next
            End If
        Next

        ' Integer division gives the number of row bands, because each band adds exactly
        ' maxPagesWide entries.
        maxPagesTall = pages.Count \ maxPagesWide

    End Sub

    Private Sub PrintDocument1_PrintPage(sender As Object, e As PrintPageEventArgs) Handles PrintDocument1.PrintPage

        ' Each page repeats the title from Label1, centred in a strip as tall as the label.
        Dim titleRect As New Rectangle(20, 20, CInt(PrintDocument1.DefaultPageSettings.PrintableArea.Width), Label1.Height)
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString(Label1.Text, Label1.Font, Brushes.Black, titleRect, sf)
        sf.Alignment = StringAlignment.Near

        'set up the start point
        Dim x As Integer = 50
        Dim y As Integer = titleRect.Bottom
        Dim rect As System.Drawing.Rectangle

        ' Static keeps the next page index between PrintPage calls. Each call draws one pages
        ' entry, then exits with HasMorePages set.
        Static CurrentPrtPageIX As Integer = 0

        'loop through every page as needed.
        For pagectr As Integer = CurrentPrtPageIX To pages.Count - 1

            ' This is the blank corner cell above the row headers.
            rect = New Rectangle(x, y, DataGridView1.RowHeadersWidth, DataGridView1.ColumnHeadersHeight)
            e.Graphics.FillRectangle(New SolidBrush(System.Drawing.SystemColors.ControlLight), rect)
            e.Graphics.DrawRectangle(Pens.Black, rect)
            y += DataGridView1.ColumnHeadersHeight

            ' Draws the row-header column for this page's rows, with header text only where a row
            ' has a header value.
            For R As Integer = pages(pagectr).startRow To pages(pagectr).startRow + pages(pagectr).rows - 1
                rect = New Rectangle(x, y, DataGridView1.RowHeadersWidth, DataGridView1.Rows(R).Height)
                e.Graphics.FillRectangle(New SolidBrush(System.Drawing.SystemColors.ControlLight), rect)
                e.Graphics.DrawRectangle(Pens.Black, rect)
                If DataGridView1.Rows(R).HeaderCell.Value Is Nothing = False Then

                    e.Graphics.DrawString(DataGridView1.Rows(R).HeaderCell.Value.ToString, DataGridView1.Font, System.Drawing.Brushes.Black, rect, sf)
                End If
                y += DataGridView1.Rows(R).Height
            Next
            ' Column headers start right of the row-header column, which is as wide as rect after
            ' the loop above, and back at the top edge of the grid.
            x = x + rect.Width
            y = titleRect.Bottom

            For C As Integer = pages(pagectr).startCol To pages(pagectr).startCol + pages(pagectr).columns - 1
                rect = New Rectangle(x, y, DataGridView1.Columns(C).Width, DataGridView1.ColumnHeadersHeight)
                e.Graphics.FillRectangle(New SolidBrush(System.Drawing.SystemColors.ControlLight), rect)
                e.Graphics.DrawRectangle(Pens.Black, rect)
                e.Graphics.DrawString(DataGridView1.Columns(C).HeaderCell.Value.ToString, DataGridView1.Font, System.Drawing.Brushes.Black, rect, sf)
                x += DataGridView1.Columns(C).Width
            Next

            ' Body cells are drawn row by row. x resets to the left edge plus the row-header width
            ' at the start of each row.
            y = titleRect.Bottom + DataGridView1.ColumnHeadersHeight
            For R As Integer = pages(pagectr).startRow To pages(pagectr).startRow + pages(pagectr).rows - 1
                x = 50 + DataGridView1.RowHeadersWidth
                For C As Integer = pages(pagectr).startCol To pages(pagectr).startCol + pages(pagectr).columns - 1
                    rect = New Rectangle(x, y, DataGridView1.Columns(C).Width, DataGridView1.Rows(R).Height)
                    e.Graphics.DrawRectangle(Pens.Black, rect)
                    e.Graphics.DrawString(DataGridView1.Item(C, R).Value.ToString, DataGridView1.Font, System.Drawing.Brushes.Black, rect, sf)
                    x += DataGridView1.Columns(C).Width
                Next

                y += DataGridView1.Rows(R).Height
            Next

            ' Before the last page, the index moves on and the method exits so the print system
            ' calls it again. After the last page, the index returns to 0 so a later preview or
            ' print starts from page 0.
            If pagectr <> pages.Count - 1 Then
                CurrentPrtPageIX = pagectr + 1
                e.HasMorePages = True
                Exit Sub
            Else
                CurrentPrtPageIX = 0
            End If

        Next

    End Sub

    ''' <summary>
    ''' Each preview runs BeginPrint again, so the page layout matches the grid's current contents
    ''' and column widths.
    ''' </summary>
    Private Sub butPrintPreview_Click(sender As Object, e As EventArgs) Handles butPrintPreview.Click

        Dim prev As New PrintPreviewDialog()

        prev.Document = PrintDocument1
        prev.WindowState = FormWindowState.Maximized
        prev.ShowDialog()

    End Sub

    Private Sub butExportCSV_Click(sender As Object, e As EventArgs) Handles butExportCSV.Click
        Try

        Catch ex As Exception

        End Try
    End Sub
End Class
