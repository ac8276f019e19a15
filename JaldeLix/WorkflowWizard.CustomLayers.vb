Imports System.Windows.Forms.ListViewItem

Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form

#Region "Global WF Variables"

#End Region

#Region "Global WF Global Methods"

    Private Sub butRefreshLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshLayers.Click
        Try
            DataGridView3.DataSource = Nothing
            txtWhere.Text = ""
            txtLayerName.Text = ""


            Dim sLayer As String
            Dim sPath As String


            Dim sProjectFolder As String
            sProjectFolder = g_RootData & "\GsGo\" & g_Blob.GoUser.GoUID & "\"
            Dim oGeoSearchFolders As String = ""

            'Get Current Layers
            ListView5.Items.Clear()

            Dim oLV As ListViewItem
            For Each pr As ListViewItem In ListView4.Items
                If cboProject.Text = pr.Text Then
                    'only select if pr has a project
                    Dim oP As GalveRio.GoProjectEntity = pr.Tag
                    oGeoSearchFolders = sProjectFolder & oP.GoProjectID & "\GeoSearchLayers"
                    Dim tFiles() As String = IO.Directory.GetFiles(oGeoSearchFolders)
                    For Each tFile As String In tFiles
                        If tFile.ToLower.EndsWith(".gse.xml") = True Then
                            GetFileName(tFile, sLayer, sPath)
                            Dim LayerSet As New DataSet
                            LayerSet.ReadXml(tFile, XmlReadMode.ReadSchema)
                            'show all layers that are part of this workflow
                            Dim lt As DataTable
                            lt = LayerSet.Tables(1)
                            If DataTableColumnExists(lt, "workflowid") Then


                                If lt.Rows(0).Item("workflowid").ToString.ToLower = txtWFTable.Text.ToLower Then
                                    Select Case cboMapLayerType.SelectedIndex
                                        Case MapLayerType.Feature

                                            If lt.Rows(0).Item("table").ToString.ToLower = "lyr" & txtWFTable.Text.ToLower Then
                                                'Only if this is not a predefined layer
                                                If sLayer.ToLower <> txtWFTable.Text.ToLower & ".gse.xml" Then
                                                    oLV = ListView5.Items.Add(sLayer)
                                                    oLV.SubItems.Add(lt.Rows(0).Item("filter").ToString)
                                                    oLV.ImageIndex = 0

                                                    If Not IsDBNull(lt.Rows(0).Item("allowodbcedit")) Then
                                                        oLV.SubItems.Add(lt.Rows(0).Item("allowodbcedit"))
                                                    Else
                                                        oLV.SubItems.Add(0)
                                                    End If
                                                    If Not IsDBNull(lt.Rows(0).Item("autopublish")) Then
                                                        oLV.SubItems.Add(lt.Rows(0).Item("autopublish"))
                                                    Else
                                                        oLV.SubItems.Add(0)
                                                    End If
                                                End If
                                            End If

                                        Case MapLayerType.Inspection
                                            If lt.Rows(0).Item("table").ToString.ToLower = "lyr" & txtWFTable.Text.ToLower & "inspection" Then

                                                'Only if this is not a predefined layer
                                                If sLayer.ToLower <> txtWFTable.Text.ToLower & "inspection.gse.xml" Then
                                                    oLV = ListView5.Items.Add(sLayer)
                                                    oLV.SubItems.Add(lt.Rows(0).Item("filter").ToString)
                                                    oLV.ImageIndex = 0

                                                    If Not IsDBNull(lt.Rows(0).Item("allowodbcedit")) Then
                                                        oLV.SubItems.Add(lt.Rows(0).Item("allowodbcedit"))
                                                    Else
                                                        oLV.SubItems.Add(0)
                                                    End If
                                                    If Not IsDBNull(lt.Rows(0).Item("autopublish")) Then
                                                        oLV.SubItems.Add(lt.Rows(0).Item("autopublish"))
                                                    Else
                                                        oLV.SubItems.Add(0)
                                                    End If
                                                End If
                                            End If
                                    End Select
                                End If
                            End If

                        End If

                    Next
                End If
            Next
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "butRefreshLayers_Click_1", ex.Message)
        End Try

    End Sub

    Private Sub butDeleteCustomlayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butDeleteCustomlayer.Click

        Try
            Dim sProjectFolder As String
            sProjectFolder = g_RootData & "\GsGo\" & g_Blob.GoUser.GoUID & "\"
            Dim oGeoSearchFolders As String = ""

            If ListView5.SelectedItems.Count = 0 Then Exit Sub
            If m_ActiveLayer Is Nothing Then Exit Sub


            'Get Current Layers
            For Each PR As ListViewItem In ListView4.Items
                If PR.Checked Then
                    Dim op As GalveRio.GoProjectEntity = PR.Tag
                    oGeoSearchFolders = sProjectFolder & op.GoProjectID & "\GeoSearchLayers"
                    If IO.File.Exists(oGeoSearchFolders & "\" & m_ActiveLayer.Text) Then
                        IO.File.Delete(oGeoSearchFolders & "\" & m_ActiveLayer.Text)
                    End If

                End If
            Next


        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "butDeleteCustomLayer_Click_1", ex.Message)
        End Try

        'REFRESH LAYERS
        butRefreshLayers_Click(butRefreshLayers, New System.EventArgs)

    End Sub

    ''' <summary>
    ''' The selected custom layer becomes the active layer, shown in the panel beside the list for
    ''' Apply (Button1), Delete and Preview.
    ''' </summary>
    Private Sub ListView5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView5.SelectedIndexChanged
        If ListView5.SelectedItems.Count = 0 Then Exit Sub
        m_ActiveLayer = ListView5.SelectedItems(0)
        txtLayerName.Text = m_ActiveLayer.Text
        txtWhere.Text = m_ActiveLayer.SubItems(1).Text
        chkCustomEdit.Checked = (m_ActiveLayer.SubItems(2).Text = "1")
        chkCustomPublish.Checked = (m_ActiveLayer.SubItems(3).Text = "1")
    End Sub

    ''' <summary>
    ''' A new custom layer of the workflow, with no filter, not editable and not published. It is
    ''' named and filtered in the panel and written by Build and Save.
    ''' </summary>
    Private Sub butAddCustomLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAddCustomLayer.Click
        Dim oLV As ListViewItem = ListView5.Items.Add(txtWFTable.Text & "-" & (ListView5.Items.Count + 1).ToString & ".gse.xml")
        oLV.SubItems.Add("")
        oLV.SubItems.Add(0)
        oLV.SubItems.Add(0)
        oLV.ImageIndex = 0
        oLV.Selected = True
    End Sub

    ''' <summary>
    ''' Writes every listed custom layer, with its where filter and its edit and publish flags, into
    ''' the GeoSearchLayers folder of each checked project, then lists the layers again.
    ''' </summary>
    Private Sub butBuildCustomLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBuildCustomLayer.Click
        Try
            Dim sTable As String = txtWFTable.Text
            If cboMapLayerType.SelectedIndex = MapLayerType.Inspection Then sTable = txtWFTable.Text & "Inspection"
            Dim sFieldList() As String = GetMapLayerFieldList()
            Dim sProjectFolder As String = g_RootData & "\GsGo\" & g_Blob.GoUser.GoUID & "\"
            Dim AllowODBCEdit As Boolean = g_AllowODBCEdit
            For Each PR As ListViewItem In ListView4.Items
                If PR.Checked Then
                    Dim op As GalveRio.GoProjectEntity = PR.Tag
                    For Each oLV As ListViewItem In ListView5.Items
                        g_AllowODBCEdit = (oLV.SubItems(2).Text = "1")
                        WriteODBCtoXML(sFieldList, m_ODBC.CS, "lyr" & sTable, 1, "MUID_G", sProjectFolder & op.GoProjectID & "\GeoSearchLayers\" & oLV.Text, New String() {"xlong", "ylat"}, New List(Of String), txtMapDefaults.Text, txtRelates.Text, oLV.SubItems(1).Text, txtWFTable.Text, Val(oLV.SubItems(3).Text))
                    Next
                End If
            Next
            g_AllowODBCEdit = AllowODBCEdit
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "butBuildCustomLayer_Click", ex.Message)
        End Try

        butRefreshLayers_Click(butRefreshLayers, New System.EventArgs)
    End Sub

    Private Function GetMapLayerFieldList() As String()
        Dim n As Integer = 0
        Try

            Dim ds As DataSet
            Dim sSql As String = "Select * from maplayer" & txtWFTable.Text
            If cboMapLayerType.SelectedIndex = MapLayerType.Inspection Then
                sSql = "Select * from maplayer" & txtWFTable.Text & "inspection"
            End If
            ds = GetODBCDataSet(m_ODBC.CS, sSql, "wf")
            If ds Is Nothing = False Then
                Dim sFieldList() As String
                ReDim sFieldList(ds.Tables(0).Columns.Count - 1)
                Dim wf As New clsWorkFlows
                For Each dc As DataColumn In ds.Tables(0).Columns
                    If wf.IsMapLayerColumn(dc.Caption) Then
                        Select Case dc.DataType.Name.ToLower
                            Case "double", "integer", "int32"
                                sFieldList(n) = dc.Caption & "^(number)"
                            Case "date", "datetime"
                                sFieldList(n) = dc.Caption & "^(date)"
                            Case Else
                                sFieldList(n) = dc.Caption & "^(string)"

                        End Select
                        n = n + 1
                    End If
                Next
                Return sFieldList
            End If
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "GetMapLayerFieldList", ex.Message)
        End Try
        Return Nothing
    End Function

    Private Sub butPreviewData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butPreviewData.Click
        DataGridView3.DataSource = Nothing
        DataGridView3.Rows.Clear()
        DataGridView3.Columns.Clear()
        Dim ds As DataSet
        Dim sTable As String = ""
        Select Case cboMapLayerType.SelectedIndex
            Case MapLayerType.Feature
                sTable = txtWFTable.Text
            Case MapLayerType.Inspection
                sTable = txtWFTable.Text & "Inspection"
        End Select

        Dim sSql As String = "Select * from maplayer" & sTable
        ds = GetODBCDataSet(m_ODBC.CS, sSql, "wf")
        If ds Is Nothing = False Then
            sSql = "select "
            For Each dc As DataColumn In ds.Tables(0).Columns
                sSql = sSql & dc.Caption & ","
            Next
            sSql = sSql.TrimEnd(",")
            sSql = sSql & " from lyr" & sTable
            If m_ActiveLayer Is Nothing = False Then
                If m_ActiveLayer.SubItems(1).Text <> "" Then
                    ds = GetODBCDataSet(m_ODBC.CS, sSql & " where " & m_ActiveLayer.SubItems(1).Text, "wf")
                Else
                    ds = GetODBCDataSet(m_ODBC.CS, sSql, "wf")
                End If
                Try
                    DataGridView3.DataSource = ds.Tables(0)
                    DataGridView3.Refresh()
                Catch ex As Exception
                    AddGsGOErr("WorkflowWizard", "butPreviewData_Click_1", ex.Message)
                End Try
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If m_ActiveLayer Is Nothing = False Then
            Dim strLayerName As String
            If txtLayerName.Text.ToLower.EndsWith(".gse.xml") = False Then
                strLayerName = txtLayerName.Text & ".gse.xml"
            Else
                strLayerName = txtLayerName.Text
            End If
            m_ActiveLayer.Text = txtLayerName.Text
            If m_ActiveLayer.Text.ToLower.EndsWith(".gse.xml") = False Then
                m_ActiveLayer.Text = m_ActiveLayer.Text & ".gse.xml"
            End If
            m_ActiveLayer.SubItems(1).Text = txtWhere.Text
            m_ActiveLayer.SubItems(2).Text = If(chkCustomEdit.Checked, "1", "0")
            m_ActiveLayer.SubItems(3).Text = If(chkCustomPublish.Checked, "1", "0")
        End If

    End Sub

    Private Sub lsvFeature_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lsvFeature.ItemDrag
        lsvFeature.DoDragDrop(lsvFeature.SelectedItems, DragDropEffects.Move)
    End Sub

    Private Sub lsvFeature_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvFeature.SelectedIndexChanged


    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        Dim f As New frmRelates
        Dim strrelates As String = txtRelates.Text
        Dim srelates() As String
        srelates = strrelates.Split(",")
        f.m_ODBC = m_ODBC
        f.m_WFTable = "vw" & txtWFTable.Text 'This is a view!
        Dim lv As ListViewItem
        For Each strRelate As String In srelates

            Dim ss() As String = strRelate.Split(":")
            If ss.Length = 1 Then
                If ss(0) <> "" Then
                    lv = f.ListView1.Items.Add(ss(0))
                    lv.SubItems.Add("MUID_G")
                    lv.SubItems.Add("LINKID")
                    lv.SubItems.Add("NA")
                End If
            Else
                lv = f.ListView1.Items.Add(ss(0))
                lv.SubItems.Add(ss(1))
                lv.SubItems.Add(If(ss.Length > 2, ss(2), "LINKID"))
                If ss.Length = 4 Then
                    lv.SubItems.Add(ss(3))
                Else
                    lv.SubItems.Add("NA")
                End If

            End If

            If lv Is Nothing = False Then
                lv.ImageIndex = 0
            End If

        Next
        f.ShowDialog()

        Dim strTmpRelate As String = ""
        Dim w As New clsWorkFlows

        w.DeleteWFRelates(m_ODBC.CS, txtWFTable.Text)

        For Each rLv As ListViewItem In f.ListView1.Items
            'update and insert
            strTmpRelate = strTmpRelate & rLv.Text & ":" & rLv.SubItems(1).Text & ":" & rLv.SubItems(2).Text & ":" & rLv.SubItems(3).Text & ","
            w.UpdateWFRelates(m_ODBC.CS, txtWFTable.Text, rLv.Text, rLv.SubItems(1).Text, rLv.SubItems(2).Text, rLv.SubItems(3).Text)

        Next
        w = Nothing
        strTmpRelate = strTmpRelate.TrimEnd(",")
        txtRelates.Text = strTmpRelate

        f.Dispose()
        f = Nothing
    End Sub

    Private Sub llExportTemplate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llExportTemplate.LinkClicked
        Try

            Dim exportPath As String
            exportPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            exportPath = exportPath & "\DalneRex Go"
            CreateFolder(exportPath)
            exportPath = exportPath & "\Export"
            CreateFolder(exportPath)
            exportPath = exportPath & "\WorkFlowTemplates"
            CreateFolder(exportPath)
            exportPath = exportPath & "\" & txtWFName.Text
            CreateFolder(exportPath)

            butRefreshLayers_Click(butRefreshLayers, New EventArgs)

            'Create dataset
            Dim ds As New DataSet
            ds.Tables.Add("WF")
            ds.Tables(0).Columns.Add("wfname", GetType(String))
            ds.Tables(0).Columns.Add("wftype", GetType(String))
            ds.Tables(0).Columns.Add("wftable", GetType(String))
            ds.Tables(0).Columns.Add("wfdescription", GetType(String))
            ds.Tables(0).Columns.Add("wfsettings", GetType(String))

            ds.Tables.Add("columns")
            ds.Tables(1).Columns.Add("name", GetType(String))
            ds.Tables(1).Columns.Add("type", GetType(String))
            ds.Tables(1).Columns.Add("size", GetType(String))
            ds.Tables(1).Columns.Add("default", GetType(String))

            ds.Tables.Add("customlayers")
            ds.Tables(2).Columns.Add("name", GetType(String))
            ds.Tables(2).Columns.Add("where", GetType(String))
            ds.Tables(2).Columns.Add("edit", GetType(String))
            ds.Tables(2).Columns.Add("publish", GetType(String))

            ds.Tables.Add("vwfeature")
            ds.Tables(3).Columns.Add("name", GetType(String))
            ds.Tables(3).Columns.Add("type", GetType(String))
            ds.Tables(3).Columns.Add("size", GetType(String))
            ds.Tables(3).Columns.Add("default", GetType(String))

            ds.Tables.Add("vwinsp")
            ds.Tables(4).Columns.Add("name", GetType(String))
            ds.Tables(4).Columns.Add("type", GetType(String))
            ds.Tables(4).Columns.Add("size", GetType(String))
            ds.Tables(4).Columns.Add("default", GetType(String))

            ds.Tables.Add("maplayer")
            ds.Tables(5).Columns.Add("name", GetType(String))
            ds.Tables(5).Columns.Add("type", GetType(String))
            ds.Tables(5).Columns.Add("size", GetType(String))
            ds.Tables(5).Columns.Add("default", GetType(String))

            Dim r As DataRow

            r = ds.Tables(0).Rows.Add(New Object() {})
            r.Item("wfname") = txtWFName.Text
            r.Item("wftype") = cboWfType.Text
            r.Item("wfdescription") = txtWFDesc.Text
            r.Item("wftable") = txtWFTable.Text
            r.Item("wfsettings") = txtMapDefaults.Text

            For Each l As ListViewItem In lsvFeature.Items
                r = ds.Tables(1).Rows.Add(New Object() {})
                r.Item(0) = l.Text
                r.Item(1) = l.SubItems(1).Text
                r.Item(2) = l.SubItems(2).Text
                r.Item(3) = ""
            Next

            For Each l As ListViewItem In lsvFeature.CheckedItems
                r = ds.Tables(3).Rows.Add(New Object() {})
                r.Item(0) = l.Text
                r.Item(1) = l.SubItems(1).Text
                r.Item(2) = l.SubItems(2).Text
                r.Item(3) = ""
            Next

            For Each l As ListViewItem In lsvInsp.CheckedItems
                r = ds.Tables(4).Rows.Add(New Object() {})
                r.Item(0) = l.Text
                r.Item(1) = l.SubItems(1).Text
                r.Item(2) = l.SubItems(2).Text
                r.Item(3) = ""
            Next

            For Each l As ListViewItem In ListView5.Items
                r = ds.Tables(2).Rows.Add(New Object() {})
                r.Item(0) = l.Text
                r.Item(1) = l.SubItems(1).Text
                r.Item(2) = l.SubItems(2).Text
                r.Item(3) = l.SubItems(3).Text
            Next

            For Each l As ListViewItem In ListView3.CheckedItems
                r = ds.Tables(5).Rows.Add(New Object() {})
                r.Item(0) = l.Text
                r.Item(1) = l.SubItems(1).Text
                r.Item(2) = l.SubItems(2).Text
                r.Item(3) = ""
            Next

            ds.AcceptChanges()

            ds.WriteXml(exportPath & "\" & txtWFName.Text & ".ini.xml", XmlWriteMode.WriteSchema)

            Dim s As String = ""
            s = s & "[WFVERSION]" & vbCrLf
            s = s & "2" & vbCrLf & vbCrLf

            s = s & "[WFNAME]" & vbCrLf
            s = s & txtWFName.Text & vbCrLf & vbCrLf

            s = s & "[WFTABLE]" & vbCrLf
            s = s & txtWFTable.Text & vbCrLf & vbCrLf

            s = s & "[WFTYPE]" & vbCrLf
            s = s & cboWfType.Text & vbCrLf & vbCrLf

            s = s & "[WFSETTINGS]" & vbCrLf
            s = s & txtMapDefaults.Text & vbCrLf & vbCrLf

            s = s & "[WFDESCRIPTION]" & vbCrLf
            s = s & txtWFDesc.Text & vbCrLf & vbCrLf

            IO.File.WriteAllText(exportPath & "\" & txtWFName.Text & ".ini", s)


            s = ""
            For Each l As ListViewItem In lsvFeature.CheckedItems
                s = s & l.Text & "," & l.SubItems(1).Text & "," & l.SubItems(2).Text & "," & vbCrLf
            Next

            IO.File.WriteAllText(exportPath & "\" & txtWFName.Text & ".ini.table.txt", s)

            'EXPORT FORMS
            exportPath = exportPath & "\" & txtWFName.Text & ".ini.xml.forms"
            CreateFolder(exportPath)
            ExportForms(exportPath)

            ShowMessageGo(False, "Template exported.")
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "llExportTemplate_LinkClicked", ex.Message)
        End Try
    End Sub

    Private Sub butRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefresh.Click
        GetForms()
    End Sub

#End Region

End Class
