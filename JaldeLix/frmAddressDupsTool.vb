' Loads an address table from an XML file under the My Documents folder tree, filters its rows by
' a chosen column and writes the picked match's coordinates to a database record. The constructor
' fills the DataSet and the list of searchable fields. butFind_Click fills ListBox1 and m_FindList
' in step, so a list index selects a point. ToolStripButton1_Click runs the update and raises
' FeatureUpdated when it succeeds.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Math
Imports DotSpatial.Projections
Imports DotSpatial.Topology

Public Class frmAddressDupsTool

    Dim m_ds As DataSet = Nothing
    ''' <summary>
    ''' Holds one entry per ListBox1 item, in the same order, so ListBox1.SelectedIndex indexes
    ''' straight into it.
    ''' </summary>
    Dim m_FindList As New List(Of DeedUTM)

    Public Sub New()

        InitializeComponent()

        Dim sMgrFldr As String
        sMgrFldr = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        sMgrFldr = sMgrFldr & "\" & "DalneRex GO"
        sMgrFldr = sMgrFldr & "\" & "Manager"
        CreateFolder(sMgrFldr)

        Dim sDataFolder As String = sMgrFldr & "\" & "GsGo"
        CreateFolder(sDataFolder)

        sDataFolder = sDataFolder & "\" & g_GoContainer.GoUID
        CreateFolder(sDataFolder)

        sDataFolder = sDataFolder & "\" & "GcSearch"
        CreateFolder(sDataFolder)

        ' Without this file the constructor returns early, leaving m_ds Nothing and the field
        ' combo empty, so Find does nothing.
        If System.IO.File.Exists(sDataFolder & "\" & "gcaddress.shp.gse.xml") = True Then

        Else : Return
        End If

        m_ds = New DataSet
        m_ds.ReadXml(sDataFolder & "\" & "gcaddress.shp.gse.xml")

        ' Rows are later read using the combo text as a column name, which works only while
        ' captions match column names.
        For Each ocol As DataColumn In m_ds.Tables(0).Columns
            cboSearchFields.Items.Add(ocol.Caption)
        Next

    End Sub

    Private Sub butFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butFind.Click

        If m_ds Is Nothing OrElse cboSearchFields.Text = "" Then Return

        Me.Cursor = Cursors.WaitCursor
        m_FindList.Clear()

        Dim sSearch As String = TextBox1.Text
        Dim bStartsWith As Boolean = True

        ListBox1.Items.Clear()
        Dim irow As Integer = 0

        If bStartsWith = True Then

            For Each orw As DataRow In m_ds.Tables(0).Rows
                Dim bmatch As Boolean = False
                ' Matching is a case-insensitive substring test, and an empty search lists every
                ' row.
                If sSearch = "" Then
                    bmatch = True
                End If
                If orw(cboSearchFields.Text).ToString.ToLower.Contains(sSearch.ToLower) = True Then
                    bmatch = True
                End If

                If bmatch = True Then

                    ListBox1.Items.Add(orw(cboSearchFields.Text).ToString)

                    Dim ogsPnt As DeedUTM
                    ' Each matched row needs numeric x1 and y1 columns, or CDbl throws.
                    ogsPnt.pnt2d.X = CDbl(orw("x1"))
                    ogsPnt.pnt2d.Y = CDbl(orw("y1"))
                    ogsPnt.desc = orw(cboSearchFields.Text).ToString
                    ogsPnt.iRow = irow
                    m_FindList.Add(ogsPnt)
                End If

                ' Counts every row, matched or not, so iRow is the table position; matches at rows
                ' 0 and 3 get iRow 0 and 3 but list indices 0 and 1.
                irow = irow + 1

            Next

        End If

        Me.Cursor = Cursors.Default

    End Sub

    Friend Sub ClearList()
        ListBox1.Items.Clear()
        m_FindList.Clear()
        ' Clears both lists together to keep them aligned, and disables the move button until a
        ' new selection is made.
        ToolStripButton1.Enabled = False
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged


    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        If ListBox1.SelectedIndex < 0 Then Return

        Dim Pnt As DeedUTM = m_FindList(ListBox1.SelectedIndex)

        Dim owf As New clsWorkFlows
        ' The coordinates are concatenated as quoted text in the current culture's number format;
        ' apostrophes in the id are doubled.
        Dim sSql As String = "update " & txtTable.Text & " set xlong = '" & Pnt.pnt2d.X & "', ylat = '" & Pnt.pnt2d.Y & "', dupflg = 'moved to address' where muid_g = '" & txtMuid_G.Text.Replace("'", "''") & "'"

        ' The flag text and event change only on success, but the button is disabled either way,
        ' so another write needs a new selection.
        If owf.UpdateODBCTable2(GsGO_CS(False, "60"), txtTable.Text, sSql) = True Then
            txtDupsFlag.Text = "moved to address"
            RaiseEvent FeatureUpdated(txtMuid_G.Text, "moved to address")
        End If
        owf = Nothing

        ToolStripButton1.Enabled = False


    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex < 0 Then Return
        ToolStripButton1.Enabled = True
    End Sub

    Friend Event FeatureUpdated(argMUIDG As String, argFLAG As String)


End Class
