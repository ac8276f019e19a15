' Event handlers for the GPS-to-GIS form: they choose a target feature, run the update, map GPS
' fields to target fields, save and load those field maps, and export geoid text files. The target
' combo's text encodes the target kind. A "sqlite|" prefix means pipe-separated parts, "postgis:"
' means colon-separated parts, and anything else is a plain table name. butRun_Click splits that
' text into m_sqLITE or m_postGIS, then calls the update routine for the selected tab: XML,
' workflow or shapefiles. The constructor fills cboUpdateLink first, because later handlers select
' entries in it by index.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO


Partial Public Class frmGPS2GIS
  Inherits System.Windows.Forms.Form

  Friend Delegate Sub ProcessRunningEventHandler(ByVal argTrue As Boolean)
  ''' <summary>
  ''' Reset to False before each run. It is read only after the SQLite workflow update, to decide
  ''' whether the flagdelete update may follow.
  ''' </summary>
  Dim m_ErrorOccurred As Boolean = False
  ''' <summary>
  ''' Replaced by the cboUpdateLink text at the start of every run.
  ''' </summary>
  Dim m_TargetLink As String = "MUID_G"

  ''' <summary>
  ''' The list is rebuilt on every drop-down, and its source depends on the main form's connection
  ''' choice. SQLite layers are listed by their list-view names. PostGIS layers are listed as
  ''' encoded strings. Any other connection lists the tables of g_DB.
  ''' </summary>
  Private Sub cboTargetFeature_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTargetFeature.DropDown
    Dim itemNow As ListViewItem

    Dim Tables As List(Of String)
    Dim PostFields() As String
    cboTargetFeature.Items.Clear()
    LinkLabel3.Visible = False
    If modJaldeLix.g_Form.cboConnection.Text.ToLower = "sqlite layers" Then
      LinkLabel3.Visible = True
      For Each itemNow In modJaldeLix.g_Form.ListView1.Items
        cboTargetFeature.Items.Add(itemNow.Name)
      Next
    ElseIf modJaldeLix.g_Form.cboConnection.Text.ToLower = "postgis" Then
      LinkLabel3.Visible = True
      For Each itemNow In modJaldeLix.g_Form.ListView1.Items
        If itemNow.Tag IsNot Nothing Then
          ' The tag must hold at least four colon-separated parts. For a tag "a:b:c:d",
          ' PostFields(3) is "d", so the item becomes "postgis:Name:subitem:d".
          PostFields = itemNow.Tag.ToString.Split(":")
          cboTargetFeature.Items.Add("postgis:" & itemNow.Name & ":" & itemNow.SubItems(1).Text.ToLower & ":" & PostFields(3))
        End If
      Next
    Else
      Tables = modJaldeLix.GetTablesList(modJaldeLix.g_DB)
      For Each TableNow As String In Tables
        cboTargetFeature.Items.Add(TableNow)
      Next
    End If
  End Sub

  Private Sub butRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butRun.Click
    Dim gis As clsWorkFlows
    butConnect.Enabled = False
    butRun.Enabled = False
    ' The run begins by copying the chosen link, clearing the error flag and raising
    ' ProcessRunning(True). It ends by raising ProcessRunning(False), so listeners can track the
    ' busy state.
    m_TargetLink = cboUpdateLink.Text
    m_ErrorOccurred = False
    RaiseEvent ProcessRunning(True)
    If cboTargetFeature.Text.StartsWith("sqlite|") Then
      ' The parts read in this file are index 1 (table name), index 2 (geometry type) and index 4
      ' (database file path).
      m_sqLITE = cboTargetFeature.Text.Split("|")
      Select Case TabControl1.SelectedIndex
        Case 0  'XML
          UpdateTableXMLSQLite(False)
        Case 1  'Workflow
          ' The workflow update runs once with False. When the update option is chosen, it runs a
          ' second time with True.
          UpdateTableWFSQLite(False)
          If radWFUpdate.Checked = True Then
            UpdateTableWFSQLite(True)
          End If
          If m_ErrorOccurred = False Then
            gis = New clsWorkFlows
            ' The layer name is the lowercased workflow table with "lyr" removed. For example,
            ' "RoadsLyr" becomes "roadslyr" and then "roads", and every row of that layer gets
            ' flagdelete set to 1.
            Dim GISLayer As String = cboWorkflowTables.Text.ToLower.Replace("lyr", "")
            gis.UpdateODBCTable2(GsGO_CS(False, "60"), GISLayer, "update " & GISLayer & " set flagdelete = 1")
            gis = Nothing
          End If
        Case 2 'Shapefiles
          UpdateTableSHPSQLite(False)
      End Select
    ElseIf cboTargetFeature.Text.ToLower.StartsWith("post") Then
      m_postGIS = cboTargetFeature.Text.Split(":")
      Select Case TabControl1.SelectedIndex
        Case 0  'XML 
          ' The geometry pass returns the features it handled, and the attribute pass then updates
          ' only those.
          Dim FeatureIN As List(Of String) = UpdateTableXMLPostGeom(False)
          UpdateTableXMLPOST(True, FeatureIN)
        Case 1  'Workflow
          Dim FeatureIN As List(Of String) = UpdateTableWFPostGeom(False)
          ' The attribute pass is skipped when the geometry pass returned no features.
          If FeatureIN.Count > 0 Then UpdateTableWFPOST(True, FeatureIN)
          If radWFUpdate.Checked = True Then
            FeatureIN = UpdateTableWFPostGeom(True)
            If FeatureIN.Count > 0 Then UpdateTableWFPOST(True, FeatureIN)
          End If
        Case 2  'Shapefiles
      End Select
    Else
      ' Any other target is treated as a plain table in the connected database.
      Select Case TabControl1.SelectedIndex
        Case 0  'XML
          UpdateTableXML(False)
        Case 1  'Workflow
          UpdateTableWF(False)
          If radWFUpdate.Checked = True Then
            UpdateTableWF(True)
          End If
        Case 2 'Shapefiles
          UpdateTableSHP(False)
      End Select
    End If

    ' Only Connect is re-enabled here; Run stays disabled after a run.
    butConnect.Enabled = True
    butRun.Enabled = False
    RaiseEvent ProcessRunning(False)
  End Sub

  ''' <summary>
  ''' For each grid row, column 1 is set to the combo item whose text equals the column 0 GPS field,
  ''' ignoring case; otherwise column 1 gets "None". For example, "Depth" matches the item "DEPTH".
  ''' The grid needs at least three columns, or nothing is done.
  ''' </summary>
  Private Sub butAutoMatch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butAutoMatch.Click
    If DataGridView3.ColumnCount < 3 Then Exit Sub
    Dim combo As DataGridViewComboBoxColumn
    combo = DataGridView3.Columns(1)
    Dim row As DataGridViewRow
    For Each row In DataGridView3.Rows
      Dim ind As Object
      Try
        Dim GPSField As String = row.Cells(0).Value
        row.Cells(1).Value = "None"
        For Each ind In combo.Items
          If ind.ToString.ToLower = GPSField.ToLower Then
            row.Cells(1).Value = ind
            Exit For
          End If
        Next
      Catch ex As Exception
        row.Cells(1).Value = "None"
      End Try
   
    Next
  End Sub

  Private Sub cboWorkflowTables_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWorkflowTables.DropDown
    cboWorkflowTables.Items.Clear()
    Dim Tables As List(Of String)
    ' The list is rebuilt from scratch on every drop-down.
    Tables = modJaldeLix.GetTablesListWF(False)
    For Each TablesNow As String In Tables
      cboWorkflowTables.Items.Add(TablesNow)
    Next
  End Sub

  Private Sub cboSHPfiles_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSHPfiles.DropDown
    ' When the folder does not exist, the previous list is left untouched.
    If Directory.Exists(txtSHPFolder.Text) Then
      cboSHPfiles.Items.Clear()
      If cboSHPfiles.Items.Count = 0 Then
        Dim SHPFiles() As String = Directory.GetFiles(txtSHPFolder.Text, "*.shp")
        For Each SHPFileNow As String In SHPFiles
          Dim ShpName As String, ShpFolder As String
          ' Only the name part returned in ShpName is listed; the folder part is not used.
          modJaldeLix.GetFileName(SHPFileNow, ShpName, ShpFolder)
          cboSHPfiles.Items.Add(ShpName)
        Next
      End If
    End If
  End Sub


  ''' <summary>
  ''' Any toggle clears the shapefile list and selection, because the source folder may change.
  ''' While checked, the folder is locked to the export folder that frmPFO reports.
  ''' </summary>
  Private Sub chkPFOExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPFOExport.CheckedChanged
    cboSHPfiles.Items.Clear()
    cboSHPfiles.Text = ""
    If chkPFOExport.Checked = True Then
      txtSHPFolder.ReadOnly = True
      butSHPFolder.Enabled = False
      Dim frmPFOExport As New frmPFO
      frmPFOExport.GetExportInfo()
      txtSHPFolder.Text = frmPFOExport.txtExportFolder.Text
      frmPFOExport.Dispose()
      frmPFOExport = Nothing
    Else
      txtSHPFolder.ReadOnly = False
      butSHPFolder.Enabled = True
    End If
  End Sub



  ''' <summary>
  ''' One handler serves three radio buttons. Each switch fires it for both the button being cleared
  ''' and the one being checked, so the Checked test lets only the newly checked button set the
  ''' folder. Only the user option leaves the folder button enabled.
  ''' </summary>
  Private Sub radXML_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radXML.CheckedChanged, radSS.CheckedChanged, radUser.CheckedChanged
    butExportFolder.Enabled = True
    Dim FromAM As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\" & "Export\GeoSearchLayer\FromArcMap"

    If sender.checked = True Then
      Select Case sender.name.ToString.ToLower
        Case "radxml"
          butExportFolder.Enabled = False
          txtExportFolder.Text = FromAM
        Case "radss"
          butExportFolder.Enabled = False
          txtExportFolder.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\" & "Export\Go+SnapShot"
        Case "raduser"
          butExportFolder.Enabled = True

      End Select
    End If
  End Sub

  ''' <summary>
  ''' One handler serves three links, and each writes a geoid text file for a different source. Each
  ''' line holds the latitude, a space and the longitude with any leading minus removed, padded to
  ''' 32 characters and followed by the MUID. For example, y1 "51.5" and x1 "-0.12" give "51.5 0.12"
  ''' padded to 32 characters, then the MUID.
  ''' </summary>
  Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked, LinkLabel3.LinkClicked, LinkLabel2.LinkClicked
    Dim lk As LinkLabel = sender
    Dim GeoidExportFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex GO\" & "Export\GeoidTextFiles"
    modJaldeLix.CreateFolder(GeoidExportFolder)

    Dim MuidExportFile As String = ""
    Dim Successful As Boolean = False
    If lk.Name.ToLower = "linklabel1" Then
      MuidExportFile = modJaldeLix.CheckforSlash(txtExportFolder.Text) & cboExportFiles.Text
      If File.Exists(MuidExportFile) Then
        Dim XMLDS As New DataSet
        ' The first table is used, and the export happens only if its first row's geometrytype is
        ' "point". That single row decides for the whole file.
        XMLDS.ReadXml(MuidExportFile, XmlReadMode.ReadSchema)
        If modJaldeLix.DataTableColumnExists(XMLDS.Tables(0), "muid_g") Then
          If modJaldeLix.DataTableColumnExists(XMLDS.Tables(0), "geometrytype") Then
            If XMLDS.Tables(0).Rows.Count > 0 Then
              If XMLDS.Tables(0).Rows(0).Item("geometrytype").ToString.ToLower = "point" Then
                Dim XRow As DataRow
                Dim Position As String = ""
                Dim MUID As String = ""
                Dim FileContent As String = ""
                For Each XRow In XMLDS.Tables(0).Rows
                  MUID = ""
                  Try
                    ' A null MUID cannot convert to String, so the exception is swallowed and that
                    ' line gets an empty MUID.
                    MUID = XRow.Item("muid_g")
                  Catch ex As Exception

                  End Try
                  Position = XRow.Item("y1").ToString & " " & XRow.Item("x1").ToString.TrimStart("-")
                  Position = Position.PadRight(32)
                  FileContent = FileContent & Position & MUID & vbCrLf
                Next
                Debug.WriteLine(FileContent)
                File.WriteAllText(GeoidExportFolder & "\XML_" & cboExportFiles.Text & ".txt", FileContent)
                Successful = True
              End If
            End If
          End If
        End If
      End If
      'Workflow table
    ElseIf lk.Name.ToLower = "linklabel2" Then
      ' Any "]" in the table name is doubled so the name stays inside its brackets. There is no
      ' point-geometry check here; the coordinates come from the ylat and xlong columns.
      Dim WFDS As DataSet = modJaldeLix.GetODBCDataSet(modJaldeLix.GsGO_CS(False, "60"), "select * from [" & cboWorkflowTables.Text.Replace("]", "]]") & "]", "source")
      If WFDS IsNot Nothing AndAlso modJaldeLix.DataTableColumnExists(WFDS.Tables(0), "muid_g") Then
        Dim FileContent As String = ""
        For Each XRow As DataRow In WFDS.Tables(0).Rows
          FileContent = FileContent & (XRow.Item("ylat").ToString & " " & XRow.Item("xlong").ToString.TrimStart("-")).PadRight(32) & XRow.Item("muid_g").ToString & vbCrLf
        Next
        File.WriteAllText(GeoidExportFolder & "\WF_" & cboWorkflowTables.Text & ".txt", FileContent)
        Successful = True
      End If
      'SQLITE
    ElseIf lk.Name.ToLower = "linklabel3" AndAlso cboTargetFeature.Text.StartsWith("sqlite|") Then
      Dim TargetSqLite() As String
      TargetSqLite = cboTargetFeature.Text.Split("|")
      ' Index 4 of the pipe-separated target holds the database file path, and index 1 holds the
      ' table.
      MuidExportFile = TargetSqLite(4)
      If File.Exists(MuidExportFile) Then
        Dim sqlDS As DataSet = modJaldeLix.GetSQLite(MuidExportFile, "select * from " & TargetSqLite(1), TargetSqLite(1))
        If modJaldeLix.DataTableColumnExists(sqlDS.Tables(0), "muid_g") Then
          If TargetSqLite(2).ToLower.Contains("point") Then
            If sqlDS.Tables(0).Rows.Count > 0 Then
              Dim xrow As DataRow
              Dim pnt As PNT2D
              Dim Position As String = ""
              Dim MUID As String = ""
              Dim FileContent As String = ""
              For Each xrow In sqlDS.Tables(0).Rows
                ' Each row's wkt_geometry is parsed into a point. Coordinates are written with ten
                ' decimals, so X = -1.5 becomes "1.5000000000".
                pnt = modJaldeLix.GeoListtoPNT2d(xrow("wkt_geometry"))
                MUID = ""
                Try
                  MUID = xrow.Item("muid_g")
                Catch ex As Exception

                End Try
                Position = Format(pnt.Y, "0.0000000000") & " " & Format(pnt.X, "0.0000000000").TrimStart("-")

                Position = Position.PadRight(32)
                FileContent = FileContent & Position & MUID & vbCrLf
              Next
              Debug.WriteLine(FileContent)
              File.WriteAllText(GeoidExportFolder & "\SQLITE_" & TargetSqLite(1) & ".txt", FileContent)
              Successful = True
            End If
          End If
        End If
      End If
    End If
    ' Reaching this point without Successful set, because a check failed or the link did not
    ' match, shows the failure message.
    If Successful = False Then
      Dim frmMessage As New frmMessage
      frmMessage.label1.Text = "Unable to export Geoid File."
      frmMessage.ShowDialog()
      frmMessage.Dispose()
      frmMessage = Nothing
    Else
      Dim frmMessage As New frmMessage
      frmMessage.label1.Text = "Geoid File Exported."
      frmMessage.ShowDialog()
      frmMessage.Dispose()
      frmMessage = Nothing
    End If
  End Sub


  Private Sub radWFUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radWFUpdate.CheckedChanged
    If radWFUpdate.Checked = True Then
      ' SQLite and PostGIS connections let the user choose the update link in a dialog, and its
      ' index is copied here. Every other case resets to the first link and locks the combo.
      If modJaldeLix.g_Form.cboConnection.Text.ToLower = "sqlite layers" Or modJaldeLix.g_Form.cboConnection.Text.ToLower = "postgis" Then
        Dim FrmPickLink As New frmPickLink
        FrmPickLink.ShowDialog()
        cboUpdateLink.SelectedIndex = FrmPickLink.cboUpdateLink.SelectedIndex
        FrmPickLink.Dispose()
        FrmPickLink = Nothing
        cboUpdateLink.Enabled = True
      Else
        cboUpdateLink.SelectedIndex = 0
        cboUpdateLink.Enabled = False
      End If
    Else
      cboUpdateLink.SelectedIndex = 0
      cboUpdateLink.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Choosing another workflow table resets the link to the first entry and switches back to append
  ''' mode.
  ''' </summary>
  Private Sub cboWorkflowTables_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboWorkflowTables.SelectedIndexChanged
    cboUpdateLink.SelectedIndex = 0
    radWFRunAppend.Checked = True
  End Sub


  Private Sub cboUpdateLink_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUpdateLink.SelectedIndexChanged

  End Sub

  Private Sub cboTargetFeature_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTargetFeature.SelectedIndexChanged

  End Sub

  ''' <summary>
  ''' The map file holds two lines per grid row: the "[field]" header, then the mapped target field.
  ''' If the target is "None", the second line holds "c:" plus column 2 when that cell is set, and
  ''' otherwise stays empty. For example, the row Depth/None/5 is saved as "[Depth]" followed by
  ''' "c:5". The file is written as ASCII.
  ''' </summary>
  Private Sub butSaveLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSaveLookup.Click
    Dim frmWrite As New frmPickFile
    Dim FilePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "DalneRex GO"
    modJaldeLix.CreateFolder(modJaldeLix.CheckforSlash(FilePath) & "FieldMap")
    frmWrite.Type = "save"
    frmWrite.LoadFiles(modJaldeLix.CheckforSlash(FilePath) & "FieldMap")
    frmWrite.ShowDialog()

    If frmWrite.Cancel = False Then
      Dim FieldRow As Object
      Dim FieldStr As String = ""
      Dim ComboStr As String = ""
      For Each FieldRow In DataGridView3.Rows
        FieldStr = FieldStr & "[" & FieldRow.cells(0).value & "]" & vbCrLf
        ComboStr = FieldRow.cells(1).value
        If ComboStr = "None" Then
          If Not IsDBNull(FieldRow.cells(2).value) Then
            If Not FieldRow.cells(2).value Is Nothing Then ComboStr = "c:" & FieldRow.cells(2).value
          End If
        End If
        If ComboStr = "None" Then ComboStr = ""
        FieldStr = FieldStr & ComboStr & vbCrLf
      Next
      File.WriteAllText(frmWrite.SelectedFile, FieldStr, System.Text.Encoding.ASCII)
    End If
    frmWrite.Dispose()
    frmWrite = Nothing
  End Sub

  Private Sub butOpenLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOpenLookup.Click
    Dim frmWrite As New frmPickFile
    Dim FilePath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "DalneRex GO"
    modJaldeLix.CreateFolder(modJaldeLix.CheckforSlash(FilePath) & "FieldMap")
    frmWrite.Type = "open"
    frmWrite.LoadFiles(modJaldeLix.CheckforSlash(FilePath) & "FieldMap")
    frmWrite.ShowDialog()

    If frmWrite.Cancel = False Then
      Dim FieldRow As Object
      Dim FieldStr As String = ""
      Dim ComboStr As String = ""
      For Each FieldRow In DataGridView3.Rows
        ' Each row's value is looked up under its bracketed GPS field name. Both cells are cleared
        ' first, so a missing entry leaves the row at "None" with an empty column 2.
        FieldStr = ReadINI(frmWrite.SelectedFile, "[" & FieldRow.cells(0).value & "]")
        FieldRow.cells(2).value = ""
        FieldRow.cells(1).value = "None"
        If Not FieldStr = "" Then
          If FieldStr.ToLower.StartsWith("c:") Then
            ' Mid from position 3 drops the "c:" prefix, so "c:5" puts "5" into column 2.
            FieldRow.cells(2).value = Mid(FieldStr, 3)

          Else
            FieldRow.cells(1).value = FieldStr
          End If
        End If
      Next
    End If
    frmWrite.Dispose()
    frmWrite = Nothing
  End Sub

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' The update links come from the main form's comma-separated option text. For example,
    ' "MUID_G,GPSID" gives two items. Any exception is swallowed, leaving the list empty.
    cboUpdateLink.Items.Clear()
    Dim UpdateLinks() As String
    Try
      UpdateLinks = modJaldeLix.g_Form.txtWFLinkOptions.Text.Split(",")
      Dim UpdateLinksNow As String
      For Each UpdateLinksNow In UpdateLinks
        Me.cboUpdateLink.Items.Add(UpdateLinksNow)
      Next
    Catch ex As Exception

    End Try
    ' Add any initialization after the InitializeComponent() call.

  End Sub

End Class
