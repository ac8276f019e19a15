' Builds the field-mapping grid (DataGridView3) that pairs each target-layer field with a source
' field, and provides helpers for splitting street addresses and for clearing ODBC tables. Both
' grid builders read the source schema from the "temp" DBF table under g_RootData\_temp into
' m_DsGPS. The target schema goes into m_DsGIS, from a SQL Server table over ODBC or from a SQLite
' table. Each builder then rebuilds the grid's columns and rows from scratch and enables the save
' and open lookup buttons only when it finishes without error. The ODBC helpers open their own
' connection per call, log any failure to ListBox1 and report it by returning False.
Imports System.Data.Odbc

Partial Public Class frmGPS2GIS
    Inherits System.Windows.Forms.Form

#Region " Variables and Constants "

#End Region


    ''' <summary>
    ''' Splits an address into a leading house number and the street words that follow it. Street
    ''' words are collected until a token contains "#", starts with suite, apt or bld in any case,
    ''' or is exactly FIRE, SPKLR, POOL, ADDTL or NEW. For example, "123 Main St Apt 4" gives 123
    ''' and "Main St", while "Main St" gives 0 and "Main St". Any exception is swallowed, so the
    ''' ByRef outputs then keep whatever the caller passed in.
    ''' </summary>
    Private Sub SplitAddress(ByVal argAddress As String, ByRef retNum As Integer, ByRef retStreet As String)
        Dim i As Integer
        Dim elemStr() As String
        Dim element As String
        Dim tempstr As String
        Dim sExtra As String

        Try

            ' Splitting on single spaces turns a double space into an empty token, which is
            ' appended and keeps the double space inside the street name.
            elemStr = argAddress.Split(" ")

            If elemStr.Length > 1 Then
                ' Val reads only leading numeric characters, so "12A" counts as number 12, while
                ' "A12" or "0" sends the whole address to the street with number 0.
                If Val(elemStr(0)) > 0 Then
                    retNum = Val(elemStr(0))
                    tempstr = ""

                    For i = 1 To elemStr.Length - 1

                        element = elemStr(i)
                        sExtra = element.ToLower

                        If Not element.Contains("#") Then
                            ' The prefix test is case-insensitive, so "Apt4", "SUITE" and "Bldg"
                            ' all end the street part.
                            If sExtra.StartsWith("suite") Or sExtra.StartsWith("apt") Or sExtra.StartsWith("bld") Then
                                Exit For
                            Else
                                ' Unlike the prefix test, this match is case-sensitive, so "fire"
                                ' in lower case stays part of the street.
                                Select Case element
                                    Case "FIRE", "SPKLR", "POOL", "ADDTL", "NEW"
                                        Exit For
                                    Case Else
                                        tempstr = tempstr & element & " "
                                End Select
                            End If
                        Else
                            Exit For
                        End If

                    Next

                    ' Removes the trailing space that each appended token leaves. If nothing was
                    ' appended, the street is empty while the number is still set.
                    tempstr = tempstr.Trim

                    retStreet = tempstr
                Else
                    retNum = 0
                    retStreet = argAddress
                End If
            Else
                retNum = 0
                retStreet = argAddress
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Sets flagimport to 0 on every row of argTable and returns True on success. argTable is
    ''' placed verbatim into the SQL, so it must already be a valid table reference for the
    ''' connected database.
    ''' </summary>
    Private Function ClearFlagImport(ByVal argConnString As String, ByVal argTable As String) As Boolean

        Dim conn As OdbcConnection
        Dim adapter As New OdbcDataAdapter

        conn = New OdbcConnection(argConnString)

        Try
            conn.Open()
            ' The adapter only holds the command. The statement runs directly through
            ' ExecuteNonQuery, with no adapter Update.
            adapter.UpdateCommand = conn.CreateCommand()
            adapter.UpdateCommand.CommandText = "update " & argTable & " set flagimport = 0"
            adapter.UpdateCommand.ExecuteNonQuery()
            conn.Close()
            conn.Dispose()
        Catch ex As Exception
            ListBox1.Items.Add("Clear Error: " & ex.Message)
            ' The connection is disposed on both paths, so no connection outlives the call.
            conn.Dispose()
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Deletes every row of argTable, with the same connection handling, logging and True/False
    ''' result as ClearFlagImport.
    ''' </summary>
    Private Function ClearODBCTable(ByVal argConnString As String, ByVal argTable As String) As Boolean

        Dim conn As OdbcConnection
        Dim adapter As New OdbcDataAdapter

        conn = New OdbcConnection(argConnString)

        Try
            conn.Open()
            adapter.DeleteCommand = conn.CreateCommand()
            adapter.DeleteCommand.CommandText = "delete from " & argTable
            adapter.DeleteCommand.ExecuteNonQuery()
            conn.Close()
            conn.Dispose()
        Catch ex As Exception
            ListBox1.Items.Add("Clear Error: " & ex.Message)
            conn.Dispose()
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Fills DataGridView3 for a SQL Server target whose table name comes from cboTargetFeature.
    ''' Each kept target field gets one row: its name, a "Source Match" dropdown defaulting to None,
    ''' an editable constant and a description of its type.
    ''' </summary>
    Private Sub CreateLookupGridSHP()

        Dim ConnString As String
        Dim ColString As String

        Try
            ConnString = g_CS
            ColString = ""

            m_DsGPS = GetDBFDataSetSchema(g_RootData & "\_temp", "select * from temp")
            ' The name is wrapped in brackets with any "]" doubled, so "Roads]X" becomes
            ' [Roads]]X] and stays one identifier. It is qualified with g_DB and the dbo schema.
            m_DsGIS = GetODBCDataSetSchema(ConnString, "select * from " & g_DB & ".dbo.[" & cboTargetFeature.Text.Replace("]", "]]") & "]", cboTargetFeature.Text)

            Dim dc As DataColumn
            Dim dc2 As DataColumn
            Dim sCol As String
            Dim sTypeLowerCase As String
            ' Source columns other than the internal m_ fields become dropdown choices.
            For Each dc In m_DsGPS.Tables(0).Columns
                sCol = dc.Caption.ToLower

                Select Case sCol
                    Case "m_arc", "m_arctype", "m_fid", "m_append"
                        '-- do nothing
                    Case "m_x", "m_y"
                        '-- do nothing
                    Case Else
                        ColString = ColString & dc.Caption & ","
                End Select
            Next

            ' "None" is put first and the trailing comma trimmed. For example, columns NAME and
            ' ADDR give "None,NAME,ADDR" and three items, and a source with no usable columns
            ' gives just "None".
            ColString = "None," & ColString
            ColString = ColString.TrimEnd(",")

            Dim sCol2() As String = ColString.Split(",")

            ' Clearing both columns and rows lets repeated calls rebuild the grid without stacking
            ' duplicates.
            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()

            ' Columns are later addressed by index, so this order matters: 0 Fields, 1 Source
            ' Match, 2 Constant, 3 Target, 4 Source, 5 Warnings.
            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            Dim comboboxcol As New DataGridViewComboBoxColumn
            comboboxcol.HeaderText = "Source Match"
            comboboxcol.Name = "cmb"
            comboboxcol.MaxDropDownItems = 20
            comboboxcol.Items.AddRange(sCol2)
            ' With DisplayStyle Nothing, the dropdown looks like a plain cell until the user edits
            ' it.
            comboboxcol.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(comboboxcol)
            DataGridView3.Columns(0).DefaultCellStyle.BackColor = Color.LightBlue

            DataGridView3.Columns.Add("Constant", "Constant")
            DataGridView3.Columns(2).ReadOnly = False
            DataGridView3.Columns.Add("Target", "Target")
            DataGridView3.Columns(3).ReadOnly = True
            DataGridView3.Columns.Add("Source", "Source")
            DataGridView3.Columns(4).ReadOnly = True
            DataGridView3.Columns.Add("Warnings", "Warnings")
            DataGridView3.Columns(5).ReadOnly = True

            DataGridView3.Columns(3).DefaultCellStyle.BackColor = Color.LightGray
            DataGridView3.Columns(4).DefaultCellStyle.BackColor = Color.LightGray
            DataGridView3.Columns(5).DefaultCellStyle.BackColor = Color.LightYellow

            Dim rowIndex As Integer
            Dim row As DataGridViewRow

            ' Target fields become rows unless they are internal m_ fields or one of the geometry
            ' and bookkeeping fields listed below, which get no row.
            For Each dc2 In m_DsGIS.Tables(0).Columns
                sCol = dc2.Caption.ToLower

                Select Case sCol
                    Case "m_arc", "m_arctype", "m_fid", "m_append"
                        '-- do nothing
                    Case "m_x", "m_y"
                        '-- do nothing
                    Case Else

                        Select Case sCol
                            Case "geometry", "xlong", "ylat"
                            Case "minx", "maxx", "miny", "maxy"
                            Case "flagdelete", "geometrytype"
                            Case "flagactive", "gsid", "flagreview", "gpsinfo", "geolist"
                            Case "deviceid", "created", "lastupdated"
                            Case "formid", "reportdate"
                            Case "gslength", "gsarea"

                            Case Else

                                rowIndex = DataGridView3.Rows.Add()
                                row = DataGridView3.Rows(rowIndex)
                                row.Cells(0).Value = dc2.Caption
                                ' "None" matches the first dropdown item, so the initial cell
                                ' value is one the combo column accepts.
                                row.Cells(1).Value = "None"

                                ' The .NET type name is mapped to a label: Double, Int32, Int16
                                ' and Single give "number", and types such as Int64, Decimal or
                                ' Boolean give "other".
                                sTypeLowerCase = dc2.DataType.Name.ToLower

                                Select Case sTypeLowerCase
                                    Case "double", "int32", "int16", "single"
                                        row.Cells(3).Value = "number"
                                    Case "string"
                                        ' For a string field, MaxLength is shown in the label, for
                                        ' example "string(50)". A DataColumn with no recorded
                                        ' length reports -1, which shows as "string(-1)".
                                        row.Cells(3).Value = "string(" & dc2.MaxLength.ToString & ")"
                                    Case "datetime"
                                        row.Cells(3).Value = "datetime"

                                    Case Else
                                        row.Cells(3).Value = "other"

                                End Select

                        End Select

                End Select

            Next

            DataGridView3.RowHeadersVisible = False

            Dim totalWidth As Single
            totalWidth = DataGridView3.Columns(0).Width

            totalWidth = totalWidth + DataGridView3.Columns(1).Width + _
                                      DataGridView3.Columns(2).Width + _
                                      DataGridView3.Columns(3).Width + _
                                      DataGridView3.Columns(4).Width + _
                                      DataGridView3.Columns(5).Width

            Dim leftoverSpace As Single

            ' The spare width goes to the Warnings column, less 50 pixels. For example, a grid 800
            ' wide with six 100-wide columns leaves 200, so Warnings becomes 250. A negative
            ' result is clamped to the column's MinimumWidth.
            leftoverSpace = DataGridView3.Width - totalWidth

            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + leftoverSpace - 50))

            ' The buttons are enabled only after a successful build. If an exception occurs, they
            ' keep their previous state.
            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same grid as CreateLookupGridSHP, but for a SQLite target. Elements 4 and 1 of m_sqLITE
    ''' supply the connection string and the table name.
    ''' </summary>
    Private Sub CreateLookupGridSHPSQLite()

        Dim ConnString As String
        Dim ColString As String
        Dim sDB As String = m_sqLITE(4)
        Dim sTable As String = m_sqLITE(1)
        Dim sGeomType As String = m_sqLITE(2)

        Try
            ConnString = sDB
            ColString = ""

            m_DsGPS = GetDBFDataSetSchema(g_RootData & "\_temp", "select * from temp")
            ' The table name is wrapped in brackets as given, without doubling any "]" inside it.
            m_DsGIS = GetSQLite(ConnString, "select * from [" & sTable & "]", "sqlite")

            Dim dc As DataColumn
            Dim dc2 As DataColumn
            Dim sCol As String
            Dim sTypeLowerCase As String
            For Each dc In m_DsGPS.Tables(0).Columns
                sCol = dc.Caption.ToLower

                Select Case sCol
                    Case "m_arc", "m_arctype", "m_fid", "m_append"
                        '-- do nothing
                    Case "m_x", "m_y"
                        '-- do nothing
                    Case "wkt_geometry", "ogc_fid"
                        '-- do nothing
                    Case Else
                        ColString = ColString & dc.Caption & ","
                End Select
            Next

            ColString = "None," & ColString
            ColString = ColString.TrimEnd(",")

            Dim sCol2() As String = ColString.Split(",")

            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()

            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            Dim comboboxcol As New DataGridViewComboBoxColumn
            comboboxcol.HeaderText = "Source Match"
            comboboxcol.Name = "cmb"
            comboboxcol.MaxDropDownItems = 20
            comboboxcol.Items.AddRange(sCol2)
            comboboxcol.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(comboboxcol)
            DataGridView3.Columns(0).DefaultCellStyle.BackColor = Color.LightBlue

            DataGridView3.Columns.Add("Constant", "Constant")
            DataGridView3.Columns(2).ReadOnly = False
            DataGridView3.Columns.Add("Target", "Target")
            DataGridView3.Columns(3).ReadOnly = True
            DataGridView3.Columns.Add("Source", "Source")
            DataGridView3.Columns(4).ReadOnly = True
            DataGridView3.Columns.Add("Warnings", "Warnings")
            DataGridView3.Columns(5).ReadOnly = True

            DataGridView3.Columns(3).DefaultCellStyle.BackColor = Color.LightGray
            DataGridView3.Columns(4).DefaultCellStyle.BackColor = Color.LightGray
            DataGridView3.Columns(5).DefaultCellStyle.BackColor = Color.LightYellow

            Dim rowIndex As Integer
            Dim row As DataGridViewRow

            For Each dc2 In m_DsGIS.Tables(0).Columns
                sCol = dc2.Caption.ToLower

                Select Case sCol
                    Case "m_arc", "m_arctype", "m_fid", "m_append"
                        '-- do nothing
                    Case "m_x", "m_y"
                        '-- do nothing
                    Case Else

                        Select Case sCol
                            Case "geometry", "xlong", "ylat"
                            Case "minx", "maxx", "miny", "maxy"
                            Case "flagdelete", "geometrytype"
                            Case "flagactive", "gsid", "flagreview", "gpsinfo", "geolist"
                            ' Unlike the SQL Server builder, created and lastupdated are not in
                            ' the skip list here, so they appear as mappable rows.
                            Case "deviceid", "formid", "reportdate"
                            Case "gslength", "gsarea"
                            Case "ogc_fid", "wkt_geometry" '-- sqllite specific
                            Case Else

                                rowIndex = DataGridView3.Rows.Add()
                                row = DataGridView3.Rows(rowIndex)
                                row.Cells(0).Value = dc2.Caption
                                row.Cells(1).Value = "None"

                                sTypeLowerCase = dc2.DataType.Name.ToLower

                                Select Case sTypeLowerCase
                                    Case "double", "int32", "int16", "single"
                                        row.Cells(3).Value = "number"
                                    Case "string"
                                        row.Cells(3).Value = "string(" & dc2.MaxLength.ToString & ")"
                                    Case "datetime"
                                        row.Cells(3).Value = "datetime"

                                    Case Else
                                        row.Cells(3).Value = "other"

                                End Select

                        End Select

                End Select

            Next

            DataGridView3.RowHeadersVisible = False

            Dim totalWidth As Single
            totalWidth = DataGridView3.Columns(0).Width

            totalWidth = totalWidth + DataGridView3.Columns(1).Width + _
                                      DataGridView3.Columns(2).Width + _
                                      DataGridView3.Columns(3).Width + _
                                      DataGridView3.Columns(4).Width + _
                                      DataGridView3.Columns(5).Width

            Dim leftoverSpace As Single

            leftoverSpace = DataGridView3.Width - totalWidth

            ' Same width split as the SQL Server grid: the Warnings column takes the leftover
            ' space less 50 pixels, but never less than its MinimumWidth.
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + leftoverSpace - 50))

            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True

        Catch ex As Exception
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try

    End Sub

End Class
