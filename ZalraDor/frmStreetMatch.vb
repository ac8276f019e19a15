' Matches grid records to road names from a geosearch roads layer and saves the chosen name
' through ODBC. FillStreets loads each distinct road name into lstGs, and ComboBox1 or Button2
' list the grid rows in lstStreets as "value:gsid" and set EditTable. Selecting an item copies its
' value into lstGs, and Button1 writes lstGs.Text to gsstreet for each selected record, then
' refreshes the panel. A listing must come before Button1, since only the listing sets EditTable.
Imports System.Data.Odbc
Public Class frmStreetMatch
    ''' <summary>
    ''' Supplies the connection name, the grid's DataTable, and FillPanel for the refresh after
    ''' saving.
    ''' </summary>
    Friend nObj As clsPanel
    ''' <summary>
    ''' Name of the table to update, taken from the edittable column of the last grid row listed.
    ''' </summary>
    Private EditTable As String
    Friend Sub FillStreets()
        Dim filename As String
        Dim odr As DataTableReader
        Dim cn As clsCN

        Try
            filename = CheckforSlash(g_RootWebIDPath) & "geosearchlayers\" & "addressgeosearch.gse"
            cn = New clsCN
            odr = cn.modGetOdbcDataReader(filename, "select fullname from roadslayer group by fullname", "roadslayer", "YOUR_LAYER_PASSWORD")
            ' The list is cleared only after the reader call returns, so a failure there leaves
            ' the old names in place and the error is swallowed.
            lstGs.Items.Clear()
            If odr IsNot Nothing Then
                Do While odr.Read
                    lstGs.Items.Add(odr.Item(0))
                Loop
            End If
        Catch ex As Exception

        End Try
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim newstreet As String
        Dim i As Integer
        Dim itemText As String
        Dim nCmdStr As String

        Dim strarray As String()
        Dim gsid As String
        Dim oldstreet As String


        newstreet = lstGs.Text

        Me.Cursor = Cursors.WaitCursor
        Button1.Enabled = False
        Try
            For i = 0 To lstStreets.SelectedItems.Count - 1
                itemText = CType(lstStreets.SelectedItems(i), String)
                ' The gsid is the last piece after splitting on colons, so a value such as
                ' "A:B:42" still yields "42".
                strarray = itemText.Split(CChar(":"))
                gsid = strarray(strarray.Length - 1)
                oldstreet = strarray(0)

                ' ODBC binds the ? markers by position, so the value array must stay in street,
                ' timestamp, gsid order.
                nCmdStr = "update " & EditTable & " set " & "gsstreet = ?, " & " lastupdated = ?"
                nCmdStr = nCmdStr & " where gsid = ?"

                ' The street is the text in the street box, typed or picked from its list.
                If Not UpdateODBCTable(nObj.CN, EditTable, nCmdStr, New Object() {If(newstreet, ""), Date.Now.ToString, gsid}) Then
                    ' A failed record is reported and the loop goes on, while an exception ends
                    ' the loop but the refresh still runs.
                    MessageBox.Show("Record " & gsid & " was not saved.")
                End If
            Next
        Catch ex As Exception

        End Try

        nObj.FillPanel()
        Me.Cursor = Cursors.Default
        Button1.Enabled = True
    End Sub
    Private Function UpdateODBCTable(ByVal argConnString As String, ByVal argTable As String, ByVal argCommand As String) As Boolean
        Return UpdateODBCTable(argConnString, argTable, argCommand, New Object() {})
    End Function
    Private Function UpdateODBCTable(ByVal argConnString As String, ByVal argTable As String, ByVal argCommand As String, ByVal argValues As Object()) As Boolean
        Dim nAdapter As New OdbcDataAdapter
        Dim cn As New clsCN
        Dim nConn As New OdbcConnection(cn.GetConnectionString(argConnString))
        Try

            nConn.Open()

            nAdapter.UpdateCommand = nConn.CreateCommand
            nAdapter.UpdateCommand.CommandText = argCommand
            For p As Integer = 0 To argValues.Length - 1
                ' ODBC's positional binding ignores the @p names, so only the order of argValues
                ' matters.
                nAdapter.UpdateCommand.Parameters.AddWithValue("@p" & p.ToString, argValues(p))
            Next

            nAdapter.UpdateCommand.ExecuteNonQuery()

        Catch ex As Exception
            Return False
        Finally
            nConn.Close()
            nConn.Dispose()
        End Try
        Return True


    End Function
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim tblgrid As DataTable = nObj.Grid.DataSource

        lstStreets.Items.Clear()
        For Each nrow As DataRow In tblgrid.Rows
            If CheckBox1.Checked Then

                ' With CheckBox1 checked, only rows whose gsstreet is null or empty are listed,
                ' which hides records that are already matched.
                If IsDBNull(nrow("gsstreet")) Then
                    lstStreets.Items.Add((nrow(ComboBox1.SelectedItem) & ":") & nrow("gsid"))
                ElseIf nrow("gsstreet") = "" Then
                    lstStreets.Items.Add((nrow(ComboBox1.SelectedItem) & ":") & nrow("gsid"))
                End If

            Else
                ' The item text is the chosen column's value, a colon, then gsid, for example
                ' "Main St:42".
                lstStreets.Items.Add((nrow(ComboBox1.SelectedItem) & ":") & nrow("gsid"))

            End If
            ' This is assigned on every row, so the last row's edittable wins.
            EditTable = nrow("edittable")
        Next
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim tblgrid As DataTable = nObj.Grid.DataSource

        ' Rebuilds the list exactly as ComboBox1_SelectedIndexChanged does.
        lstStreets.Items.Clear()
        For Each nrow As DataRow In tblgrid.Rows
            If CheckBox1.Checked Then

                If IsDBNull(nrow("gsstreet")) Then
                    lstStreets.Items.Add((nrow(ComboBox1.SelectedItem) & ":") & nrow("gsid"))
                ElseIf nrow("gsstreet") = "" Then
                    lstStreets.Items.Add((nrow(ComboBox1.SelectedItem) & ":") & nrow("gsid"))
                End If

            Else
                lstStreets.Items.Add((nrow(ComboBox1.SelectedItem) & ":") & nrow("gsid"))

            End If
            EditTable = nrow("edittable")
        Next

    End Sub

    Private Sub lstStreets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstStreets.SelectedIndexChanged
        Dim itemText As String
        Dim strarray As String()
        If lstStreets.SelectedItem Is Nothing Then Exit Sub
        itemText = lstStreets.SelectedItem.ToString
        strarray = itemText.Split(CChar(":"))
        ' Pre-fills the street box with the first piece upper-cased, so "Main St:42" gives "MAIN
        ' ST", which Button1 saves unless it is edited.
        lstGs.Text = strarray(0).ToUpper
    End Sub
End Class
