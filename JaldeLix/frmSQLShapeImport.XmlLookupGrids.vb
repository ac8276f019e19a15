' Maps columns of a target ODBC table to fields of a source XML dataset through DataGridView3, and
' saves or restores that mapping as a small bracketed-key text file in a FieldMap folder under the
' source path. The two grid builders load the source schema into m_DsGPS and the target schema
' into m_DsGIS. They then lay out six grid columns by fixed index: field, source drop-down,
' constant, target type, source, warnings. Save, open and auto-match all read or write those
' indexes, so the grid must be built first, and the save and open buttons are enabled only after a
' build succeeds. The remaining handlers clear the target table after confirmation, copy a picked
' file into the source folder, and switch the source controls when PostGIS is chosen.
Imports System.Data.SqlClient
Imports System.Linq
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.IO

Partial Public Class frmSQLShapeImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the mapping grid with one row per target table column and a drop-down of source file
    ''' fields. Any exception leaves the grid partly built, writes the error to ListBox1, and disables
    ''' the save and open buttons.
    ''' </summary>
    Private Sub CreateLookupGridXML()
        Try
            Dim strOptions As String = ""
            Dim strShpPath As String = JaldeLix.CheckforSlash(txtShpPath.Text) & cboShp.Text
            m_DsGPS = New DataSet
            m_DsGPS.ReadXml(strShpPath, XmlReadMode.ReadSchema)
            m_DsGIS = GetODBCDataSetSchema(m_ODBC.CS, "select * from " & cboSQL.Text, "import")

            ' Source columns with the reserved m_ names are left out, so they never appear as
            ' match options.
            For Each mdc As DataColumn In m_DsGPS.Tables(0).Columns
                Select Case mdc.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                    Case Else
                        strOptions &= mdc.Caption & ","
                End Select
            Next
            ' "None" is always the first drop-down item, and every new row defaults to it, so the
            ' default value is always a valid item.
            strOptions = "None," & strOptions

            ' The trailing comma is removed before splitting so no empty item is created; captions
            ' A and B give "None,A,B," then "None,A,B", which splits into three items, and a
            ' source with no usable columns yields just "None".
            strOptions = strOptions.TrimEnd(",")
            Dim arrOptions As String() = strOptions.Split(",")

            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()
            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            Dim cboColumn As New DataGridViewComboBoxColumn()
            cboColumn.HeaderText = "Source Match"
            cboColumn.Name = "cmb"
            cboColumn.MaxDropDownItems = 20
            cboColumn.Items.AddRange(arrOptions)
            ' With DisplayStyle Nothing, cells show plain text and the drop-down appears only
            ' while a cell is being edited.
            cboColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(cboColumn)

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


            ' Geometry, extent and bookkeeping columns of the target table are skipped, so rows
            ' are created only for the attribute columns a user can map.
            For Each mdc As DataColumn In m_DsGIS.Tables(0).Columns
                Select Case mdc.Caption.ToLower
                    Case "m_arc", "m_arctype", "m_fid", "m_append", "m_x", "m_y"
                    Case "geometry", "xlong", "ylat", "minx", "maxx", "miny", "maxy"
                    Case "flagdelete", "geometrytype", "flagactive", "gsid", "flagreview", "gpsinfo", "geolist"
                    Case "deviceid", "created", "lastupdated", "formid", "reportdate", "gslength", "gsarea"
                    Case Else
                        Dim index As Integer = DataGridView3.Rows.Add()
                        Dim newrow As DataGridViewRow = DataGridView3.Rows(index)
                        newrow.Cells(0).Value = mdc.Caption
                        newrow.Cells(1).Value = "None"

                        ' The target type is shown as a label only; for example, a String column
                        ' with MaxLength 50 shows "string(50)", while types outside the listed
                        ' ones, such as Int64 or Decimal, show "other".
                        Select Case mdc.DataType.Name.ToLower
                            Case "double", "int32", "int16", "single" : newrow.Cells(3).Value = "number"
                            Case "string" : newrow.Cells(3).Value = "string(" & mdc.MaxLength.ToString & ")"
                            Case "datetime" : newrow.Cells(3).Value = "datetime"

                            Case Else
                                newrow.Cells(3).Value = "other"
                        End Select
                End Select
            Next


            DataGridView3.RowHeadersVisible = False

            ' Whatever width is left over goes to the Warnings column, less a 50-pixel margin; for
            ' example, in an 800-wide grid with six 100-wide columns the balance is 200, giving
            ' 100+200-50=250, and a negative balance is floored at MinimumWidth.
            Dim wTotal As Single = DataGridView3.Columns(0).Width
            wTotal = wTotal + DataGridView3.Columns(1).Width + DataGridView3.Columns(2).Width + DataGridView3.Columns(3).Width + DataGridView3.Columns(4).Width + DataGridView3.Columns(5).Width
            Dim wBalance As Single = DataGridView3.Width - wTotal
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + wBalance - 50))
            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True
        Catch ex As Exception
            butSaveLookup.Enabled = False
            butOpenLookup.Enabled = False
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same six-column grid as CreateLookupGridXML, but offers every source column with
    ''' a non-empty caption and creates a row for every target column except gsid, with the same
    ''' error handling and button states.
    ''' </summary>
    Private Sub CreateLookupGridBackupXML()

        Try
            Dim strOptions As String = ""
            Dim strShpPath As String = JaldeLix.CheckforSlash(txtShpPath.Text) & cboShp.Text
            m_DsGPS = New DataSet
            m_DsGPS.ReadXml(strShpPath, XmlReadMode.ReadSchema)
            m_DsGIS = GetODBCDataSetSchema(m_ODBC.CS, "select * from " & cboSQL.Text, "import")

            For Each mdc As DataColumn In m_DsGPS.Tables(0).Columns
                Select Case mdc.Caption.ToLower
                    Case ""
                    Case Else
                        strOptions &= mdc.Caption & ","
                End Select
            Next
            strOptions = "None," & strOptions

            strOptions = strOptions.TrimEnd(",")
            Dim arrOptions As String() = strOptions.Split(",")

            DataGridView3.Rows.Clear()
            DataGridView3.Columns.Clear()
            DataGridView3.Columns.Add("Fields", "Fields")
            DataGridView3.Columns(0).ReadOnly = True
            DataGridView3.AllowUserToResizeRows = False

            Dim cboColumn As New DataGridViewComboBoxColumn()
            cboColumn.HeaderText = "Source Match"
            cboColumn.Name = "cmb"
            cboColumn.MaxDropDownItems = 20
            cboColumn.Items.AddRange(arrOptions)
            cboColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
            DataGridView3.Columns.Add(cboColumn)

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

            For Each mdc As DataColumn In m_DsGIS.Tables(0).Columns
                Select Case mdc.Caption.ToLower
                    Case "gsid"
                    Case Else
                        Dim index As Integer = DataGridView3.Rows.Add()
                        Dim newrow As DataGridViewRow = DataGridView3.Rows(index)
                        newrow.Cells(0).Value = mdc.Caption
                        newrow.Cells(1).Value = "None"

                        Select Case mdc.DataType.Name.ToLower
                            Case "double", "int32", "int16", "single" : newrow.Cells(3).Value = "number"
                            Case "string" : newrow.Cells(3).Value = "string(" & mdc.MaxLength.ToString & ")"
                            Case "datetime" : newrow.Cells(3).Value = "datetime"

                            Case Else
                                newrow.Cells(3).Value = "other"
                        End Select
                End Select
            Next


            DataGridView3.RowHeadersVisible = False

            Dim wTotal As Single = DataGridView3.Columns(0).Width
            wTotal = wTotal + DataGridView3.Columns(1).Width + DataGridView3.Columns(2).Width + DataGridView3.Columns(3).Width + DataGridView3.Columns(4).Width + DataGridView3.Columns(5).Width
            Dim wBalance As Single = DataGridView3.Width - wTotal
            DataGridView3.Columns(5).Width = Math.Max(DataGridView3.Columns(5).MinimumWidth, CInt(DataGridView3.Columns(5).Width + wBalance - 50))
            butSaveLookup.Enabled = True
            butOpenLookup.Enabled = True
        Catch ex As Exception
            butSaveLookup.Enabled = False
            butOpenLookup.Enabled = False
            ListBox1.Items.Add("Lookup Error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the whole target table chosen in cboSQL, but only after the user confirms.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ShowMessageGo(True, "Are you sure you want to clear this table?") Then
            ClearODBCTable(m_ODBC.CS, cboSQL.Text)
        End If
    End Sub
    ''' <summary>
    ''' Returns True unless the dialog's Cancel flag is set; when argYesNo is True the two buttons
    ''' are relabelled Yes and No, and the dialog is disposed only after Cancel has been read.
    ''' </summary>
    Private Function ShowMessageGo(ByVal argYesNo As Boolean, ByVal argMsg As String) As Boolean
        Dim m As New frmMessage
        Dim bOkCancel As Boolean = False
        m.label1.Text = argMsg
        If argYesNo = True Then
            m.Button2.Text = "Yes"
            m.Button1.Text = "No"
        End If
        m.ShowDialog()

        If m.Cancel = True Then
            bOkCancel = False
        Else
            bOkCancel = True
        End If
        m.Dispose()
        m = Nothing

        Return bOkCancel
    End Function
    Private Sub butSaveLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveLookup.Click
        Dim o As New frmPickFile
        ' The FieldMap folder is created first so the picker always has a folder to list.
        JaldeLix.CreateFolder(CheckforSlash(txtShpPath.Text) & "FieldMap")
        o.Type = "save"
        o.LoadFiles(CheckforSlash(txtShpPath.Text) & "FieldMap")
        o.ShowDialog()
        If o.Cancel() = False Then
            Dim strFCToWrite As String = ""
            Dim strSource As String = ""
            ' Each row writes its field name in brackets on one line and its mapping on the next;
            ' a row for Name with source None and constant Park writes "[Name]", then "c:Park".
            For Each row As Object In DataGridView3.Rows
                strFCToWrite = strFCToWrite & "[" & row.cells(0).value & "]" & vbCrLf
                strSource = row.cells(1).value

                ' A constant is written only when no source field is selected, so a selected
                ' source always takes precedence over the constant.
                If strSource = "None" Then
                    ' Write out constant, but if missing cell option then write out blank
                    If Not IsDBNull(row.cells(2).value) Then
                        If Not row.cells(2).value Is Nothing Then
                            strSource = "c:" & row.cells(2).value
                        End If
                    End If
                End If

                ' A row with neither a source nor a constant writes a blank value line, which the
                ' open handler reads back as None.
                If strSource = "None" Then
                    strSource = ""
                End If
                strFCToWrite = strFCToWrite & strSource & vbCrLf
            Next
            ' ASCII encoding replaces any non-ASCII character in names or constants with "?".
            System.IO.File.WriteAllText(o.SelectedFile, strFCToWrite, System.Text.Encoding.ASCII)
        End If

        o.Dispose()
        o = Nothing
    End Sub

    ''' <summary>
    ''' Restores a saved mapping by looking up each row's bracketed field name with ReadINI; every
    ''' row is first reset to None with an empty constant, so fields missing from the file end up
    ''' unmapped.
    ''' </summary>
    Private Sub butOpenLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOpenLookup.Click
        Dim f As New frmPickFile

        JaldeLix.CreateFolder(CheckforSlash(txtShpPath.Text) & "FieldMap")
        f.Type = "open"
        f.LoadFiles(CheckforSlash(txtShpPath.Text) & "FieldMap")
        f.ShowDialog()
        If f.Cancel() = False Then
            Dim strFCToRead As String = ""
            Dim strSource As String = ""
            For Each row As Object In DataGridView3.Rows
                strFCToRead = JaldeLix.ReadINI(f.SelectedFile, "[" & row.cells(0).value & "]")
                row.cells(2).value = ""
                row.cells(1).value = "None"

                If strFCToRead <> "" Then
                    ' The "c:" prefix is matched in any case, and Mid(…, 3) strips it; "c:Park"
                    ' restores the constant "Park" and leaves the source at None.
                    If strFCToRead.ToLower.StartsWith("c:") Then
                        row.cells(2).value = Mid(strFCToRead, 3)
                    Else
                        row.cells(1).value = strFCToRead
                    End If
                End If
            Next
        End If
        f.Dispose()
        f = Nothing
    End Sub


    ''' <summary>
    ''' Sets each row's source to the first drop-down item whose text equals the field name,
    ''' ignoring case, or to None when nothing matches; a grid with fewer than three columns has not
    ''' been built, so nothing is done.
    ''' </summary>
    Private Sub butAutoMatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAutoMatch.Click
        If Me.DataGridView3.ColumnCount < 3 Then
            Exit Sub
        End If
        Dim dvcol As DataGridViewComboBoxColumn = Me.DataGridView3.Columns(1)
        For Each dv As DataGridViewRow In Me.DataGridView3.Rows
            Try
                Dim strvalue As String = dv.Cells(0).Value
                dv.Cells(1).Value = "None"
                For Each item As Object In dvcol.Items
                    If item.ToString.ToLower = strvalue.ToLower Then
                        dv.Cells(1).Value = item  ' Set to match
                        Exit For
                    End If
                Next
            Catch ex As Exception
                ' A row whose field cell is empty throws on ToLower, and this catch leaves that
                ' row at None.
                dv.Cells(1).Value = "None"
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Copies a picked file into the folder named in txtShpPath, keeping the file name from
    ''' GetFileName and overwriting any file of the same name; if that folder does not exist,
    ''' nothing is copied.
    ''' </summary>
    Private Sub butImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butImport.Click

        Dim o As New OpenFileDialog
        With o
            .Filter = ""
            .FilterIndex = 1
            .Title = "Pick Source File"
            .Multiselect = False
        End With

        Dim strFileName As String
        Dim strFolder As String
        Dim strFullFile As String = ""

        If o.ShowDialog() <> System.Windows.Forms.DialogResult.Cancel Then
            If System.IO.Directory.Exists(txtShpPath.Text) Then
                strFullFile = o.FileName()
                GetFileName(strFullFile, strFileName, strFolder)
                System.IO.File.Copy(strFullFile, CheckforSlash(txtShpPath.Text) & strFileName, True)
            End If
        End If

        o.Dispose()
        o = Nothing


    End Sub

    ''' <summary>
    ''' Choosing PostGIS disables file import and clears and disables the source file list;
    ''' unchecking enables both again but does not refill the list.
    ''' </summary>
    Private Sub chkPostGIS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPostGIS.CheckedChanged
        If chkPostGIS.Checked = True Then
            butImport.Enabled = False
            cboShp.Items.Clear()
            cboShp.Enabled = False
        Else
            butImport.Enabled = True
            cboShp.Enabled = True
        End If

    End Sub

End Class
