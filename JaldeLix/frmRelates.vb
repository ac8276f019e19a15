' Maintains a list of relates in ListView1, where each row holds a related table name, a layer
' field, a relate field and a print template in its three subitems. The Add and Edit handlers both
' fill a frmSetRelate dialog with the columns of m_WFTable and with table names from two schema
' queries. Each shows the dialog modally, then copies the dialog's combo box values back into the
' row. ListView1.Tag holds the highlighted row: the selection handler sets it, and Edit and Delete
' act only on it.
Option Explicit On
Imports System.Windows.Forms

Public Class frmRelates

    ''' <summary>
    ''' Its CS string is used for every query here, so it must be set before Add or Edit is clicked.
    ''' </summary>
    Friend m_ODBC As modJaldeLix.ODBCConnectionInfo
    ''' <summary>
    ''' Table name concatenated into the select whose column captions fill the layer field list.
    ''' </summary>
    Friend m_WFTable As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

    Private Sub butAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAdd.Click

        Dim li As ListViewItem

        ' The new row starts with placeholder values and image 1; selecting it lets the selection
        ' handler make it the current row.
        li = ListView1.Items.Add("NewRelate")
        li.ImageIndex = 1
        li.SubItems.Add("MUID_G")
        li.SubItems.Add("LINKID")
        li.SubItems.Add("NA")
        li.Selected = True

        Dim frm As New frmSetRelate

        Cursor = Cursors.WaitCursor

        frm.m_ODBC = m_ODBC
        frm.m_WFTable = m_WFTable

        ' The full select is run only to read the column captions from the resulting table.
        Dim ds As DataSet = GetODBCDataSet(m_ODBC.CS, "select * from " & m_WFTable, m_WFTable)
        Dim col As DataColumn

        For Each col In ds.Tables(0).Columns
            frm.cboLayerFields.Items.Add(col.Caption)
        Next


        'if table_schem is something like sys then don't bother adding it to the drop down
        '  include only normal tables if those charateristics are present
        Dim dt As DataTable

        ' Called once with True and once with False, with both results appended to the same list;
        ' rows whose schema, in lower case, is sys or information_schema are skipped.
        dt = modJaldeLix.modGetOdbcCNSchema(m_ODBC.CS, "", True)

        If Not dt Is Nothing Then
            For Each rw In dt.Rows
                If rw("table_schem").ToString.ToLower <> "sys" Then
                    If rw("table_schem").ToString.ToLower <> "information_schema" Then
                        frm.cboTables.Items.Add(rw("table_name"))
                    End If
                End If
            Next
        End If

        dt = modJaldeLix.modGetOdbcCNSchema(m_ODBC.CS, "", False)

        If Not dt Is Nothing Then
            For Each rw In dt.Rows
                If rw("table_schem").ToString.ToLower <> "sys" Then
                    If rw("table_schem").ToString.ToLower <> "information_schema" Then
                        frm.cboTables.Items.Add(rw("table_name"))
                    End If
                End If
            Next
        End If

        ' Preloads the dialog from the row, so a new row opens with its placeholder values.
        frm.cboLayerFields.Text = li.SubItems(1).Text
        frm.cboTables.Text = li.Text
        frm.cboRelateField.Text = li.SubItems(2).Text

        Cursor = Cursors.Default

        frm.ShowDialog()

        ' Whatever the combo boxes hold when the dialog closes becomes the row; Add sets no print
        ' template, so subitem 3 stays "NA".
        li.Text = frm.cboTables.Text
        li.SubItems(1).Text = frm.cboLayerFields.Text
        li.SubItems(2).Text = frm.cboRelateField.Text

        frm.Dispose()
        frm = Nothing

    End Sub

    Private Sub butDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDelete.Click

        ' Tag is cleared after removal, so Edit and Delete do nothing until another row is
        ' selected.
        If Not ListView1.Tag Is Nothing Then
            ListView1.Items.Remove(CType(ListView1.Tag, ListViewItem))
            ListView1.SelectedItems.Clear()
            ListView1.Tag = Nothing
        End If

    End Sub

    Private Sub butEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEdit.Click

        If ListView1.Tag Is Nothing Then Exit Sub

        Dim li As ListViewItem

        li = CType(ListView1.Tag, ListViewItem)


        Dim frm As New frmSetRelate

        Cursor = Cursors.WaitCursor

        frm.m_ODBC = m_ODBC
        frm.m_WFTable = m_WFTable

        Dim ds As DataSet = GetODBCDataSet(m_ODBC.CS, "select * from " & m_WFTable, m_WFTable)
        Dim col As DataColumn

        For Each col In ds.Tables(0).Columns
            frm.cboLayerFields.Items.Add(col.Caption)
        Next

        'if table_schem is something like sys then don't bother adding it to the drop down
        '  include only normal tables if those charateristics are present
        Dim dt As DataTable

        dt = modJaldeLix.modGetOdbcCNSchema(m_ODBC.CS, "", True)

        If Not dt Is Nothing Then
            For Each rw In dt.Rows
                If rw("table_schem").ToString.ToLower <> "sys" Then
                    If rw("table_schem").ToString.ToLower <> "information_schema" Then
                        frm.cboTables.Items.Add(rw("table_name"))
                    End If
                End If
            Next
        End If

        dt = modJaldeLix.modGetOdbcCNSchema(m_ODBC.CS, "", False)

        If Not dt Is Nothing Then
            For Each rw In dt.Rows
                If rw("table_schem").ToString.ToLower <> "sys" Then
                    If rw("table_schem").ToString.ToLower <> "information_schema" Then
                        frm.cboTables.Items.Add(rw("table_name"))
                    End If
                End If
            Next
        End If

        frm.cboLayerFields.Text = li.SubItems(1).Text
        frm.cboTables.Text = li.Text
        frm.cboRelateField.Text = li.SubItems(2).Text
        ' Subitem 3 may hold a path; for "templates\map.prt" the split gives two parts, and
        ' "map.prt" is shown.
        If Not li.SubItems(3).Text Is Nothing Then
            Dim parts() As String = li.SubItems(3).Text.Split("\"c)
            If parts.Length > 1 Then
                frm.cboPrintTemplate.Text = parts(1)
            Else
                frm.cboPrintTemplate.Text = li.SubItems(3).Text
            End If
        Else
            frm.cboPrintTemplate.Text = "NA"
        End If

        Cursor = Cursors.Default

        frm.ShowDialog()

        li.Text = frm.cboTables.Text
        li.SubItems(1).Text = frm.cboLayerFields.Text
        li.SubItems(2).Text = frm.cboRelateField.Text
        ' A template of "NA" leaves subitem 3 unchanged; otherwise the dialog's Tag is prepended
        ' to the chosen name.
        If frm.cboPrintTemplate.Text <> "NA" Then
            li.SubItems(3).Text = frm.cboPrintTemplate.Tag & frm.cboPrintTemplate.Text
        End If

        ' The dialog is disposed only after its values have been read back.
        frm.Dispose()
        frm = Nothing

    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

        Dim li As ListViewItem = Nothing

        ' A change that leaves nothing selected exits here, so Tag keeps the last highlighted row.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        ' The previous row goes back to image 0, and the new one gets image 2 and becomes Tag.
        If Not ListView1.Tag Is Nothing Then
            li = CType(ListView1.Tag, ListViewItem)
            li.ImageIndex = 0
        End If

        li = ListView1.SelectedItems(0)

        li.ImageIndex = 2

        ListView1.Tag = li

    End Sub

End Class
