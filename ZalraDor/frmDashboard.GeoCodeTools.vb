' Four context-menu handlers on the dashboard form rewrite one column group for every row loaded
' in nObj, issuing one SQL UPDATE per row against the table named in that row's edittable column
' and keyed by its gsid. Each handler first checks that the required columns exist, raises
' ShowWorking to show a busy state, and then loops the rows through UpdateODBCTable. A failed
' update only sets a flag, so the loop carries on and one error message is shown at the end.
' Afterwards the filter is cleared when the toolbar is OrangeRed, nObj.FillPanel reloads the data
' so the grid shows the new values, and ShowWorking is raised again to end the busy state.
Imports GsGoGenericPrint

Partial Public Class frmDashboard
    Inherits System.Windows.Forms.Form

#Region "right left click menu functions"

    Private Sub UpdateFHRatingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateFHRatingToolStripMenuItem.Click
        ' Unlike the other handlers, this one also guards against a missing nObj or grid before
        ' reading the data source.
        If nObj Is Nothing Then Return
        If nObj.Grid Is Nothing Then Return
        If nObj.Grid.DataSource Is Nothing Then Return

        Dim dt As DataTable
        Dim SQL As String = ""
        Dim gsType As String
        Dim FH_Class As String

        dt = nObj.Grid.DataSource
        If dt Is Nothing Then Return

        Dim bStatus As Boolean = True
        If modDashboard.DataTableColumnExists(dt, "flow20psi") = False Then bStatus = False
        If modDashboard.DataTableColumnExists(dt, "edittable") = False Then bStatus = False
        If bStatus = False Then
            MsgBox("FHRating columns missing", MsgBoxStyle.Critical, "DalneRex Go")
            Return
        End If

        ' MsgBox returns No only for an explicit No, so closing the box any other way continues
        ' with the update.
        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then Return

        ' DoEvents lets the busy indicator paint before the row loop holds the UI thread.
        RaiseEvent ShowWorking("Updating FHRating...", True)
        Application.DoEvents()

        ' Any exception ends the loop and is shown. Rows written before it keep their changes, and
        ' the grid is still refilled below.
        Try
            Dim oFH As clsGoHydrantCalc = New clsGoHydrantCalc
            Dim bAnyErrors As Boolean = False
            For Each row As Object In dt.Rows

                Dim Flow As Double = 0
                If IsDBNull(row("flow20psi")) = False Then
                    Flow = row("flow20psi")

                    ' The tests run in order and the last match wins; for example, 750 gives
                    ' Orange, 1500 gives Blue, and 0.5 first gives Red, then the Flow < 1 test
                    ' overrides it to an empty rating.
                    If Flow < 500 Then FH_Class = "Red"
                    If Flow >= 500 And Flow < 1000 Then FH_Class = "Orange"

                    If Flow >= 1000 And Flow < 1500 Then FH_Class = "Green"

                    If Flow >= 1500 Then FH_Class = "Blue"

                    If Flow < 1 Then FH_Class = ""

                    Dim gsid As Integer = row("gsid")
                    ' lastupdated is the current local time as text from Date.Now.ToString, so its
                    ' format follows the current culture.
                    SQL = "update " & row("edittable") & " set fhrating = '" & FH_Class & "',  lastupdated = '" & Date.Now.ToString & "'"
                    SQL = SQL & " where gsid = " & gsid.ToString
                    ' A False return only sets the flag; the remaining rows are still updated.
                    If Not UpdateODBCTable(nObj.CN, row("edittable"), SQL) Then bAnyErrors = True
                Else
                    ' With no flow value, the rating is blanked only on rows that already have
                    ' one, so rows whose rating is already null get no UPDATE.
                    If IsDBNull(row("fhrating")) = False Then
                        FH_Class = ""
                        Dim gsid As Integer = row("gsid")
                        SQL = "update " & row("edittable") & " set fhrating = '" & FH_Class & "',  lastupdated = '" & Date.Now.ToString & "'"
                        SQL = SQL & " where gsid = " & gsid.ToString
                        If Not UpdateODBCTable(nObj.CN, row("edittable"), SQL) Then bAnyErrors = True
                    End If
                End If

            Next
            ' One message covers all failures and shows only the text held in m_LastErr when the
            ' loop ends.
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")
            oFH = Nothing
        Catch ex As Exception
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        ' With an OrangeRed toolbar, the view filter is cleared through its button handler before
        ' the panel is refilled; both paths end in FillPanel.
        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If

        RaiseEvent ShowWorking("Updating Flow20PSI...", False)
    End Sub

    Private Sub CalculateLatLngToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalculateLatLngToolStripMenuItem.Click
        Dim SQL As String = ""
        Dim sAddress As String = ""
        Dim tAddress As String = ""
        Dim Street As String = ""
        Dim cnt As Integer = 0
        Dim dt As DataTable
        dt = nObj.Grid.DataSource
        If dt Is Nothing Then Return

        Dim bStatus As Boolean = True
        If modDashboard.DataTableColumnExists(dt, "gsaddress") = False Then bStatus = False
        If modDashboard.DataTableColumnExists(dt, "gsnum") = False Then bStatus = False
        If modDashboard.DataTableColumnExists(dt, "gsstreet") = False Then bStatus = False
        If modDashboard.DataTableColumnExists(dt, "gsmatch") = False Then bStatus = False
        If modDashboard.DataTableColumnExists(dt, "gsmatchcnt") = False Then bStatus = False
        If modDashboard.DataTableColumnExists(dt, "edittable") = False Then bStatus = False
        If bStatus = False Then
            MsgBox("GeoCode columns missing", MsgBoxStyle.Critical, "DalneRex Go")
            Return
        End If

        If MsgBox("You are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then Return


        RaiseEvent ShowWorking("Calculating Lat Lng...", True)
        Application.DoEvents()

        Try
            Dim MatchCount As Integer
            MatchCount = 0
            Dim sSearch As New clsXGGs
            Dim gsid As Integer
            Dim xvalue As Double
            Dim yvalue As Double
            Dim dsSearch As DataSet
            Dim bAnyErrors As Boolean = False
            ' The search is set up once from the AddressGeoSearch.gse file under g_RootWebIDPath,
            ' and every row then reuses it.
            sSearch.GetGoGeoSearchInfo()
            sSearch.InitializeSearch(modDashboard.g_RootWebIDPath & "\GeoSearchLayers\AddressGeoSearch.gse")
            For Each row As Object In dt.Rows
                ' Per-row values are reset so that a row with no street or no results writes empty
                ' text and zeros rather than the previous row's match.
                tAddress = ""
                xvalue = 0
                yvalue = 0
                MatchCount = 0
                tAddress = ""
                cnt += 1
                ' Rows with a null street skip the search but are still updated below, which
                ' clears their match fields.
                If IsDBNull(row("gsstreet")) = False Then
                    ' The search text is the number and street joined by a space, for example 12
                    ' and "MAIN ST" giving "12 MAIN ST".
                    sAddress = row("gsnum").ToString & " " & row("gsstreet")
                    sSearch.FindAddress(sAddress, 0)
                    dsSearch = sSearch.GetResults
                    If dsSearch Is Nothing = False Then
                        ' gsmatchcnt records how many results came back, while the coordinates
                        ' come from the first result only; three matches store a count of 3 and
                        ' the first row's xlong and ylat.
                        MatchCount = dsSearch.Tables(0).Rows.Count
                        If MatchCount > 0 Then
                            xvalue = dsSearch.Tables(0).Rows(0).Item("xlong")
                            yvalue = dsSearch.Tables(0).Rows(0).Item("ylat")
                        End If
                        ' The standardized address is stored whenever a result set exists, even
                        ' one with zero rows, and its pipe separators become spaces.
                        tAddress = sSearch.AddNum & " " & sSearch.StandardAddress.Replace("|", " ")

                    End If
                End If

                gsid = row("gsid")
                ' Single quotes in the matched address are doubled so they survive inside the SQL
                ' string literal.
                SQL = "update " & row("edittable") & " set gsmatch = '" & tAddress.Replace("'", "''") & "',  "
                SQL = SQL & "lastupdated = '" & Date.Now.ToString & "', "
                SQL = SQL & "gsmatchcnt = '" & MatchCount.ToString & "', "
                SQL = SQL & "xlong = '" & xvalue & "', "
                SQL = SQL & "ylat = '" & yvalue & "'"

                SQL = SQL & " where gsid = " & gsid.ToString
                If Not UpdateODBCTable(nObj.CN, row("edittable"), SQL) Then bAnyErrors = True
            Next
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")
        Catch ex As Exception
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If

        RaiseEvent ShowWorking("Updating Flow20PSI...", False)
    End Sub

    Private Sub FindAndReplaceStreetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindAndReplaceStreetToolStripMenuItem.Click
        Dim dt As DataTable = nObj.Grid.DataSource
        If dt Is Nothing Then Return

        Dim bStatus As Boolean = True
        If modDashboard.DataTableColumnExists(dt, "gsstreet") = False Then bStatus = False
        If modDashboard.DataTableColumnExists(dt, "edittable") = False Then bStatus = False
        If bStatus = False Then
            MsgBox("Street column is missing", MsgBoxStyle.Critical, "DalneRex Go")
            Return
        End If

        Dim Find As String = ""
        Dim Replace As String = ""
        Find = InputBox("Enter Find String:", "DalneRex Go")
        ' InputBox returns an empty string on Cancel, so an empty entry in either box stops the
        ' handler; this also means the replacement text cannot be empty.
        If Find = "" Then Return
        Replace = InputBox("Enter Replace String (" & Find & "):", "DalneRex Go")
        If Replace = "" Then Return

        If MsgBox("Your are about to update the current records. Proceed?", MsgBoxStyle.YesNo, "DalneRex GO") = MsgBoxResult.No Then Return
        RaiseEvent ShowWorking("Updating Street...", True)
        Application.DoEvents()

        Dim i As Integer
        Dim gsStreet As String
        Dim SQL As String
        Dim bAnyErrors As Boolean = False

        Try


            For Each row As Object In dt.Rows
                ' gsid is read for every row, but only rows whose street contains the find text
                ' are updated.
                i = row("gsid")
                gsStreet = ""
                If IsDBNull(row("gsstreet")) = False Then
                    gsStreet = row("gsstreet")
                    ' Matching ignores case, but the whole street is written back in upper case;
                    ' for example, "Main St" with find "st" and replace "street" becomes "MAIN
                    ' STREET".
                    If gsStreet.ToUpper.Contains(Find.ToUpper) = True Then
                        gsStreet = gsStreet.ToUpper.Replace(Find.ToUpper, Replace.ToUpper)
                        ' Trim removes any spaces left at either end by the replacement.
                        gsStreet = gsStreet.Trim
                        SQL = "update " & row("edittable") & " set gsstreet = '" & gsStreet.Replace("'", "''") & "',  lastupdated = '" & Date.Now.ToString & "'"

                        SQL = SQL & " where gsid = " & i.ToString
                        If Not UpdateODBCTable(nObj.CN, row("edittable"), SQL) Then bAnyErrors = True
                    End If
                End If

            Next
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")
        Catch ex As Exception
            MsgBox("Update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Updating Lifecycle years...", False)

    End Sub

    Private Sub RouteDescriptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RouteDescriptionToolStripMenuItem.Click
        Dim dt As DataTable = nObj.Grid.DataSource
        If dt Is Nothing Then Return
        Dim bStatus As Boolean = True
        If modDashboard.DataTableColumnExists(dt, "route") = False Then bStatus = False
        If modDashboard.DataTableColumnExists(dt, "description") = False Then bStatus = False
        If modDashboard.DataTableColumnExists(dt, "edittable") = False Then bStatus = False
        If bStatus = False Then
            MsgBox("column is missing", MsgBoxStyle.Critical, "DalneRex Go")
            Return
        End If

        ' There is no confirmation prompt here, so the update starts as soon as the column check
        ' passes.
        RaiseEvent ShowWorking("Updating Route Descriptions...", True)
        Application.DoEvents()

        Try
            Dim oCN As clsCN = New clsCN
            Dim rsOdbc As DataTableReader
            Dim ds As DataSet
            ' The loop runs over the first table of nObj.DS, not the grid-bound table whose
            ' columns were checked above.
            ds = nObj.DS
            dt = ds.Tables(0)
            Dim gsType As String
            Dim gsStreet As String
            Dim FH_Class As String
            Dim SQL As String
            Dim bAnyErrors As Boolean = False
            For Each row As Object In dt.Rows
                Dim GSID As Integer = row("gsid")
                ' A null route is read as an empty one.
                Dim route As String = row("route").ToString

                ' One query per row fetches that route's meters from cismeters in stop order; the
                ' route's quotes are doubled for the literal.
                rsOdbc = oCN.modGetOdbcDataReader(nObj.CN, "Select * from cismeters where route = '" & route.Replace("'", "''") & "' order by stop", "rt", "")
                Dim Description As String = ""
                Dim lastStreet As String = ""
                Dim thisStreet As String = ""
                Dim cnt As Integer = 0
                Dim rtStreetCnt As Integer = 0
                ' The description opens with the first stop's gsmatch and lists each new street
                ' followed by how many stops it covered.
                While rsOdbc.Read
                    If cnt = 0 Then
                        Description = "Start Route: " & route.ToString & " at " & rsOdbc("gsmatch") & vbCrLf
                        rtStreetCnt = 1
                    Else
                        rtStreetCnt += 1
                    End If
                    ' Street names are compared with spaces removed and in lower case on their
                    ' first five characters only, so streets sharing that prefix are counted as
                    ' one.
                    thisStreet = rsOdbc("gsstreet").ToString.Replace(" ", "")
                    If Mid(thisStreet.ToLower, 1, 5) <> Mid(lastStreet.ToLower, 1, 5) Then
                        lastStreet = thisStreet
                        ' Worked example: streets "Oak St", "Oak St", "Elm Rd" give "Start Route
                        ' ... Oak St Cnt = 2", then "Elm Rd Cnt = 1", then "End Route";
                        ' rtStreetCnt - 1 is used because the count was already raised for the
                        ' stop that starts the new street.
                        If cnt <> 0 Then
                            Description += " Cnt = " & (rtStreetCnt - 1).ToString & vbCrLf
                            rtStreetCnt = 1
                            Description = Description & rsOdbc("gsstreet")
                        Else
                            Description = Description & rsOdbc("gsstreet")
                        End If
                    End If
                    cnt += 1
                End While
                ' With no stops, no start line is written and the description is only " Cnt = 0"
                ' followed by "End Route".
                Description += " Cnt = " & rtStreetCnt.ToString & vbCrLf
                Description = Description & "End Route"

                ' The built description, with its quotes doubled, is written back to the row's own
                ' edittable by gsid.
                SQL = "update " & row("edittable") & " set description = '" & Description.Replace("'", "''") & "',  lastupdated = '" & Date.Now.ToString & "'"
                SQL = SQL & " where gsid = " & GSID.ToString
                If Not UpdateODBCTable(nObj.CN, row("edittable"), SQL) Then bAnyErrors = True
            Next
            If bAnyErrors Then MsgBox("Errors occurred during update" & vbCrLf & m_LastErr.Message, MsgBoxStyle.Critical, "DalneRex Go")

        Catch ex As Exception
            MsgBox("Route description update stopped before all records were updated: " & ex.Message, MsgBoxStyle.Critical, "DalneRex Go")
        End Try

        If ToolStrip1.BackColor = Color.OrangeRed Then
            butViewClearFilter_Click(butViewClearFilter, New System.EventArgs)
            nObj.FillPanel()
        Else
            nObj.FillPanel()
        End If
        RaiseEvent ShowWorking("Updating Lifecycle years...", False)

    End Sub


#End Region
End Class
