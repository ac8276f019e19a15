' Filters rows of a DataTable and shows the result in a DataGridView, supports the grid's filter
' toolbar, and adds map tile keys to a data set. FilterGrid tests one column of each row against a
' filter text with the chosen operator. It copies each row that matches into an empty table with
' the same columns and binds that table to the grid. Clearing the filter disposes the expression
' builder and sets DataGridView1.DataSource back to whatever DataGridView1.Tag holds. The value
' drop-down lists the distinct values of the selected column in the grid's visible rows.
' BuildDSIndex adds columns to the first table that key each row by its map tile at six zoom
' levels.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "'DataGridView Subs"
    ''' <summary>
    ''' An empty operator and "=" are matched exactly, while other operators are matched
    ''' case-insensitively. An operator that is not recognised copies no rows, so the grid shows an
    ''' empty table. Any error, such as a column that does not exist, goes to a message box and the
    ''' grid keeps its old source.
    ''' </summary>
    Private Sub FilterGrid(argDT As DataTable, argDG As DataGridView, argCol As String, argFilter As String, Optional argOper As String = "")
        ' A missing table leaves the grid untouched.
        If argDT Is Nothing Then Exit Sub
        Try
            Dim sCrit As String = ""
            ' Clone copies the schema but not the rows, so dtCopy starts empty and argDT is never
            ' changed.
            Dim dtCopy As DataTable = argDT.Clone() 'CHANGED SO ALSO CAN FILTER BASED ON COL... 
            Dim drX As DataRow
            For Each dr As DataRow In argDT.Rows
                ' DBNull cells are skipped for every operator except "is empty", so "<>" with
                ' "abc" does not match a null cell.
                If Not IsDBNull(dr(argCol)) OrElse LCase(argOper) = "is empty" Then
                    '(=, <, <=, >, >=, <>)
                    If argOper = "" Or argOper = "=" Then
                        ' The comparison is made on lowercased text, so "ABC" matches "abc" and a
                        ' number 5 matches "5".
                        If dr(argCol).ToString.ToLower = argFilter.ToLower Then
                            drX = dtCopy.Rows.Add()
                            For Each drCol As DataColumn In dr.Table.Columns
                                ' Each value is found through the column's Caption, which is the
                                ' same as its ColumnName unless a caption has been set.
                                drX(drCol.Caption) = dr(drCol.Caption)
                            Next
                        End If
                    Else
                        Select Case argOper.ToLower
                            Case "<"
                                ' These comparisons are late bound between the cell value, lowercased
                                ' when it is text, and the lowercased filter text, so how they
                                ' compare depends on the column type.
                                If LowerIfText(dr(argCol)) < argFilter.ToLower Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                End If
                            Case "<="
                                ' When the cell holds a number, late binding turns the filter text
                                ' into a number, so a filter that is not numeric raises an error
                                ' that is shown in the message box.
                                If LowerIfText(dr(argCol)) <= argFilter.ToLower Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                End If
                            Case ">"
                                If LowerIfText(dr(argCol)) > argFilter.ToLower Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                End If
                            Case ">="
                                If LowerIfText(dr(argCol)) >= argFilter.ToLower Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                End If
                            Case "<>"
                                ' This is the exact opposite of the "=" test, but null cells never
                                ' reach it.
                                If Not dr(argCol).ToString.ToLower = argFilter.ToLower Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                End If
                            Case "contains"
                                ' Contains, StartsWith and EndsWith all compare the value's
                                ' lowercased text, so they work on any column type.
                                If dr(argCol).ToString.ToLower.Contains(argFilter.ToLower) Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                End If
                            Case "startswith"
                                If dr(argCol).ToString.ToLower.StartsWith(argFilter.ToLower) Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                End If
                            Case "endswith"
                                If dr(argCol).ToString.ToLower.EndsWith(argFilter.ToLower) Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                End If
                            Case "is empty"
                                If IsDBNull(dr(argCol)) Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                ElseIf dr(argCol).ToString = "" Then
                                    drX = dtCopy.Rows.Add()
                                    For Each drCol As DataColumn In dr.Table.Columns
                                        drX(drCol.Caption) = dr(drCol.Caption)
                                    Next
                                End If
                        End Select
                    End If
                End If
            Next
            ' Binding replaces the previous source, so only the Tag read in
            ' butViewClearFilter_Click can bring the earlier rows back.
            argDG.DataSource = dtCopy
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' Only strings are lowercased, so numbers and dates keep their type and are compared as
    ''' values.
    ''' </summary>
    Private Function LowerIfText(argVal As Object) As Object
        If TypeOf argVal Is String Then Return CStr(argVal).ToLower
        Return argVal
    End Function
    Private Sub butViewClearFilter_Click(sender As Object, e As EventArgs) Handles butViewClearFilter.Click
        butViewFilter.Tag = Nothing

        ' The builder is closed, disposed and set to Nothing so that any later use starts from a
        ' new instance.
        If Not m_ExpressionBuilder Is Nothing Then
            m_ExpressionBuilder.Close()
            m_ExpressionBuilder.Dispose()
            m_ExpressionBuilder = Nothing
        End If

        With DataGridView1
            Dim sSearch As String = ""
            Dim sReplacment As String = ""
            ' If the Tag is Nothing the grid loses its source and shows no rows.
            .DataSource = .Tag
            ' This call is late bound, so it works only when sender has a GetCurrentParent member,
            ' as a ToolStripItem does, and it colours that parent.
            sender.getcurrentparent.backcolor = Color.DarkGray
        End With
    End Sub
    ''' <summary>
    ''' Fills the drop-down each time it opens, listing values in the order they first appear.
    ''' </summary>
    Private Sub cboViewValues_DropDown(sender As Object, e As EventArgs) Handles cboViewValues.DropDown
        Dim cboV As ToolStripComboBox = CType(sender, ToolStripComboBox)
        Dim sCol As String = ""
        With DataGridView1
            sCol = cboViewCols.Text
            Dim sVal As String = cboViewValues.Text
            ' When no column is chosen, the previous items stay in the list.
            If sCol = "" Then
                Exit Sub
            End If
            cboV.Items.Clear()
            Dim lColVals As New List(Of String)
            For Each dgv As DataGridViewRow In .Rows
                ' Rows hidden in the grid add nothing, so the list reflects only what the user can
                ' see.
                If dgv.Visible Then
                    Dim s As String = ""
                    If Not IsDBNull(dgv.Cells(sCol).Value) Then
                        s = dgv.Cells(sCol).Value.ToString
                        ' Duplicates are found by exact, case-sensitive text, so "A" and "a" both
                        ' appear in the list.
                        If lColVals.IndexOf(s) < 0 Then
                            lColVals.Add(s)
                            cboV.Items.Add(s)
                        End If
                    End If
                End If
            Next
        End With
    End Sub
#End Region
    ''' <summary>
    ''' Adds six string columns to the first table and fills each with "X-Y", the tile holding the
    ''' row's point at zoom 8, 10, 12, 14, 16 and 18. Adding a column name that already exists
    ''' throws, so a table can go through this only once.
    ''' </summary>
    Private Function BuildDSIndex(argDS As DataSet) As DataSet
        Dim sx As String
        Dim sy As String

        Dim dt As DataTable = argDS.Tables(0)
        'add x/y cols for GLIDE index
        dt.Columns.Add("_index8", GetType(String))
        dt.Columns.Add("_index10", GetType(String))
        dt.Columns.Add("_index12", GetType(String))
        dt.Columns.Add("_index14", GetType(String))
        dt.Columns.Add("_index16", GetType(String))
        dt.Columns.Add("_index18", GetType(String))

        Dim gP8 As GMap.NET.GPoint
        Dim gP10 As GMap.NET.GPoint
        Dim gP12 As GMap.NET.GPoint
        Dim gP14 As GMap.NET.GPoint
        Dim gP16 As GMap.NET.GPoint
        Dim gP18 As GMap.NET.GPoint
        Dim gPx As GMap.NET.GPoint
        Dim x1 As Double
        Dim y1 As Double
        ' When both pairs of columns exist, xlong/ylat are used in preference to x1/y1.
        If DataTableColumnExists(dt, "xlong") Then
            sx = "xlong"
            sy = "ylat"
        ElseIf DataTableColumnExists(dt, "x1") Then
            sx = "x1"
            sy = "y1"
        End If
        For Each dr As DataRow In dt.Rows
            ' x holds the longitude and y the latitude, so y1 is passed first to PointLatLng. A
            ' DBNull value here throws.
            x1 = dr(sx)
            y1 = dr(sy)
            ' frmQMAP's map projection, without making a frmQMAP (its New clears the saved view polygon).
            With GMap.NET.MapProviders.OpenStreetMapProvider.Instance
                'x8
                gP8 = .Projection.FromLatLngToPixel(New GMap.NET.PointLatLng(y1, x1), 8)
                ' The pixel position is divided by the 256-pixel tile size. For example, latitude
                ' 0 and longitude 0 at zoom 8 falls at pixel 32768 of 65536, which is tile 128,
                ' giving the key "128-128".
                gPx = .Projection.FromPixelToTileXY(gP8)
                dr("_index8") = gPx.X.ToString & "-" & gPx.Y.ToString
                'x10
                gP10 = .Projection.FromLatLngToPixel(New GMap.NET.PointLatLng(y1, x1), 10)
                gPx = .Projection.FromPixelToTileXY(gP10)
                dr("_index10") = gPx.X.ToString & "-" & gPx.Y.ToString
                'x12
                gP12 = .Projection.FromLatLngToPixel(New GMap.NET.PointLatLng(y1, x1), 12)
                gPx = .Projection.FromPixelToTileXY(gP12)
                dr("_index12") = gPx.X.ToString & "-" & gPx.Y.ToString
                'x14
                gP14 = .Projection.FromLatLngToPixel(New GMap.NET.PointLatLng(y1, x1), 14)
                gPx = .Projection.FromPixelToTileXY(gP14)
                dr("_index14") = gPx.X.ToString & "-" & gPx.Y.ToString
                'x16
                gP16 = .Projection.FromLatLngToPixel(New GMap.NET.PointLatLng(y1, x1), 16)
                gPx = .Projection.FromPixelToTileXY(gP16)
                dr("_index16") = gPx.X.ToString & "-" & gPx.Y.ToString
                'x18
                gP18 = .Projection.FromLatLngToPixel(New GMap.NET.PointLatLng(y1, x1), 18)
                gPx = .Projection.FromPixelToTileXY(gP18)
                dr("_index18") = gPx.X.ToString & "-" & gPx.Y.ToString
            End With
        Next
        ' The new column values are marked as unchanged, so a later GetChanges does not see them
        ' as edits.
        dt.AcceptChanges()

        ' The same DataSet is returned, changed in place.
        Return argDS
    End Function

End Class
