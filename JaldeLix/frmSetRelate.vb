''' <summary>
''' Edits one relate of a workflow layer: the related table (cboTables), the layer field and the
''' related table's field that link them, and the print template. Choosing a table lists its
''' columns in cboRelateField. The templates are the workflow inspection print templates; Tag holds
''' their folder prefix, which the caller stores in front of the name.
''' </summary>
Public Class frmSetRelate

    Friend m_ODBC As ODBCConnectionInfo
    Friend m_WFTable As String

    Private Sub frmSetRelate_Load(sender As Object, e As EventArgs) Handles Me.Load
        If cboRelateField.Items.Count = 0 Then FillRelateFields()
        FillPrintTemplates()
    End Sub

    Private Sub cboTables_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTables.SelectedIndexChanged
        FillRelateFields()
    End Sub

    ''' <summary>
    ''' The columns of the chosen table; the field already shown is kept.
    ''' </summary>
    Private Sub FillRelateFields()
        Dim strField As String = cboRelateField.Text
        cboRelateField.Items.Clear()
        If cboTables.Text <> "" Then
            Dim ds As DataSet = GetODBCDataSetSchema(m_ODBC.CS, "select * from " & cboTables.Text, cboTables.Text)
            If Not ds Is Nothing Then
                For Each col As DataColumn In ds.Tables(0).Columns
                    cboRelateField.Items.Add(col.Caption)
                Next
            End If
        End If
        cboRelateField.Text = strField
    End Sub

    ''' <summary>
    ''' "NA" (no template) and the *.wfprint.xml files of the inspection template folder, which
    ''' lies beside the WebID folder.
    ''' </summary>
    Private Sub FillPrintTemplates()
        Dim strTemplate As String = cboPrintTemplate.Text
        cboPrintTemplate.Items.Clear()
        cboPrintTemplate.Items.Add("NA")
        cboPrintTemplate.Tag = "Inspection\"
        Try
            Dim fName As String = ""
            Dim fPath As String = ""
            GetFileName(g_RootWebIDPath.TrimEnd("\"c), fName, fPath)
            Dim strFolder As String = fPath & "wfprinttemplates\Inspection"
            If IO.Directory.Exists(strFolder) Then
                For Each strFile As String In IO.Directory.GetFiles(strFolder, "*.wfprint.xml")
                    cboPrintTemplate.Items.Add(IO.Path.GetFileName(strFile))
                Next
            End If
        Catch ex As Exception
            AddGsGOErr("frmSetRelate", "FillPrintTemplates", ex.Message)
        End Try
        If strTemplate = "" Then strTemplate = "NA"
        cboPrintTemplate.Text = strTemplate
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
