' Checks both data sources for a GPS-to-GIS workflow update and enables the run step only when
' both can be read. ConnectGSEWF logs each step to ListBox1. It first loads the target feature
' table through g_CS and adds a geolist column to it if the column is missing. It then loads the
' chosen workflow table over a second connection, whose name is bracketed by QuoteTableName. Any
' failure adds "FAILED" to the log and stops the test.
Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

#Region "GPS Updates"

#Region "Connect"

    Private Sub ConnectGSEWF()
        Try


            Dim strODBC As String = g_CS
            Dim ODBCConnected As Boolean = False

            Dim strDBName As String = CheckforSlash(Me.txtExportFolder.Text) & cboExportFiles.Text
            ' Clearing the grid first keeps an earlier result from showing after a failed test.
            Me.DataGridView3.DataSource = Nothing

            With ListBox1
                .Items.Clear()
                .Items.Add("Start Connect Test...")

                ODBCConnected = True


                If ODBCConnected = True Then
                    .Items.Add("ODBC information found...")
                Else
                    .Items.Add("Could not find ODBC information...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If


                'Get Targeted Feature
                Dim ds As DataSet = modJaldeLix.GetODBCDataSet(strODBC, "select * from " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", cboTargetFeature.Text)

                ' A Nothing dataset counts as a failed connection, and the test ends before the
                ' workflow table is read.
                If ds IsNot Nothing Then
                    Dim odtTargetFeature As DataTable = ds.Tables(0)
                    .Items.Add("Connected Successfully..." & odtTargetFeature.Rows.Count.ToString & " Records")
                    ' The missing geolist column is added as a MAX-length string.
                    If DataTableColumnExists(ds.Tables(0), "geolist") = False Then
                        Dim clWF As clsWorkFlows = New clsWorkFlows
                        clWF.AddField(strODBC, g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", "geolist", "string", "MAX")
                        clWF = Nothing
                    End If
                Else
                    .Items.Add("Unable to connect ...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If


                ' The workflow table name goes through QuoteTableName, while the target feature
                ' name above is escaped inline.
                Dim ds2 As DataSet = modJaldeLix.GetODBCDataSet(GsGO_CS(False, "60"), "select * from " & QuoteTableName(Me.cboWorkflowTables.Text), "source")

                If ds2 IsNot Nothing Then
                    Dim odtWorkflowTable As DataTable = ds2.Tables(0)
                    .Items.Add("Connected to Layer Attributes Successfully...")
                    .Items.Add(odtWorkflowTable.Rows.Count.ToString & " Records Found")
                    ' A missing muid_g column only gives a warning, and the run is still enabled.
                    If DataTableColumnExists(odtWorkflowTable, "muid_g") Then
                        .Items.Add("MUID_G Found")
                    Else
                        .Items.Add("MUID_G NOT Found")
                        .Items.Add("WARNING")
                    End If
                    .Items.Add("Connection successful...")
                    ' This is the only place butRun is enabled, reached after both loads return
                    ' data.
                    Me.butRun.Enabled = True
                    Call CreateLookupGridWF()
                Else
                    .Items.Add("Unable to connect to Layer Attributes...")
                    .Items.Add("FAILED")
                    Exit Sub
                End If

            End With

        Catch ex As Exception
            ' Exceptions are logged like the other failures, and butRun stays as it was.
            ListBox1.Items.Add("Error:" & ex.Message)
            ListBox1.Items.Add("FAILED")
        End Try
    End Sub

    Private Function QuoteTableName(ByVal name As String) As String
        Dim parts As String() = name.Split("."c)
        For i As Integer = 0 To parts.Length - 1
            Dim part As String = parts(i).Trim()
            ' An already-bracketed part is unwrapped and unescaped first, so "dbo.[My]]Tab]"
            ' becomes "[dbo].[My]]Tab]" and is not double-quoted.
            If part.StartsWith("[") AndAlso part.EndsWith("]") AndAlso part.Length >= 2 Then
                part = part.Substring(1, part.Length - 2).Replace("]]", "]")
            End If
            ' Doubling "]" keeps a bracket inside the name from closing the identifier early.
            parts(i) = "[" & part.Replace("]", "]]") & "]"
        Next
        Return String.Join(".", parts)
    End Function
#End Region
#End Region


End Class
