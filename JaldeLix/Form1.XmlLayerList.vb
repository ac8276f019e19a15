' Scans a folder for layer metadata XML files and lists each one in ListView4, writing a schema
' CSV and a field-list CSV beside each file. Two publish buttons then copy the checked rows into
' m_xmlPublishItems and start a background worker, which reads that list rather than the ListView.
' Both buttons are disabled and the label shows "Publishing..." while a run is under way.
Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents butPublishXML As System.Windows.Forms.ToolStripButton
    Friend WithEvents butPublishSyncXML As System.Windows.Forms.ToolStripButton
    Friend WithEvents labelPublishingXML As System.Windows.Forms.ToolStripLabel

    ''' <summary>
    ''' Holds cloned copies of the checked rows taken on the UI thread. Each publish click replaces
    ''' the list, and both publish workers read it.
    ''' </summary>
    Private m_xmlPublishItems As List(Of ListViewItem)

    '-------------------------------------
    Private Sub butRefreshXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshXML.Click
        ListView4.Items.Clear()
        DataGridView5.DataSource = Nothing
        CheckQGISXMLFolder()

        'get all XML files and populate listview4
        If Directory.Exists(txtFolder.Text) Then
            Dim sXMLList() As String = Directory.GetFiles(txtFolder.Text)
            For Each xmlFile In sXMLList
                ' The match ignores case. The generated ".schema.csv" and ".fldlist.csv" files do
                ' not end with this suffix, so a later refresh skips them.
                If xmlFile.ToLower.EndsWith(".shp.gse.xml") Then
                    Dim xmlds As DataSet = New DataSet
                    xmlds.ReadXml(xmlFile, XmlReadMode.ReadSchema)
                    Dim path As String
                    Dim filename As String
                    GetFileName(xmlFile, filename, path)
                    ' Only the text before the first dot is kept. For example, "roads.shp.gse.xml"
                    ' becomes "roads".
                    Dim names() As String = filename.Split(".")
                    filename = names(0)

                    Dim schema As String = "Field,Type,Length" + vbCrLf
                    Dim fieldList As String = ""
                    For Each column As System.Data.DataColumn In xmlds.Tables(0).Columns
                        ' For example, an Int32 column named gsid adds the line
                        ' "gsid,System.Int32,-1", because MaxLength is -1 for columns that are not
                        ' strings.
                        schema += column.Caption + "," + column.DataType.ToString + "," + column.MaxLength.ToString + vbCrLf
                        fieldList += column.Caption.ToLower + ","
                    Next
                    fieldList = fieldList.TrimEnd(",")

                    ' A failed CSV write is ignored, and the layer is still listed.
                    Try
                        File.WriteAllText((xmlFile + ".schema.csv"), schema)
                    Catch ex As Exception
                    End Try
                    Try
                        File.WriteAllText((xmlFile + ".fldlist.csv"), fieldList)
                    Catch ex As Exception
                    End Try

                    schema = ""
                    fieldList = ""

                    ' The visible text is the short name. Name keeps the full XML path, which the
                    ' publish buttons copy.
                    Dim li As ListViewItem = ListView4.Items.Add(filename)
                    li.Name = xmlFile

                    ' The subitems are added in this order: geometry type, row count, minx, maxx,
                    ' miny, maxy, gsid present, muid_g present, then the fixed code "4269".
                    li.SubItems.Add(xmlds.Tables(1).Rows(0)("geometrytype"))
                    li.SubItems.Add(xmlds.Tables(0).Rows.Count.ToString)
                    ' If any extent column is missing, all four extent cells are filled with
                    ' "0".
                    Try
                        Dim minx As String = xmlds.Tables(1).Rows(0)("minx")
                        Dim maxx As String = xmlds.Tables(1).Rows(0)("maxx")
                        Dim miny As String = xmlds.Tables(1).Rows(0)("miny")
                        Dim maxy As String = xmlds.Tables(1).Rows(0)("maxy")
                        li.SubItems.Add(minx)
                        li.SubItems.Add(maxx)
                        li.SubItems.Add(miny)
                        li.SubItems.Add(maxy)

                    Catch ex As Exception
                        li.SubItems.Add("0")
                        li.SubItems.Add("0")
                        li.SubItems.Add("0")
                        li.SubItems.Add("0")
                    End Try
                    Dim hasGSID As Boolean = DataTableColumnExists(xmlds.Tables(0), "gsid")
                    Dim hasMUID As Boolean = DataTableColumnExists(xmlds.Tables(0), "muid_g")

                    li.SubItems.Add(DataTableColumnExists(xmlds.Tables(0), "gsid").ToString)
                    li.SubItems.Add(DataTableColumnExists(xmlds.Tables(0), "muid_g").ToString)
                    li.SubItems.Add("4269")

                    If (hasGSID And hasMUID) Then
                        li.ImageIndex = 4
                    Else
                        li.ImageIndex = 4
                    End If

                End If
            Next
        End If
    End Sub

    Private Sub butPublishXML_Click(sender As System.Object, e As System.EventArgs) Handles butPublishXML.Click
        ' The source IDs are copied into fields before the worker starts.
        m_gis1SourceID = txtGIS1SourceID.Text
        m_workflowSourceID = txtWFSourceID.Text

        ' While the worker is still busy, a click does nothing.
        If (m_publishXMLWorker.IsBusy <> True) Then

            butPublishXML.Enabled = False
            butPublishSyncXML.Enabled = False

            labelPublishingXML.Visible = True
            labelPublishingXML.Text = "Publishing..."
            labelPublishingXML.ForeColor = System.Drawing.Color.Red

            m_publishXMLWorker.WorkerReportsProgress = True
            m_publishXMLWorker.WorkerSupportsCancellation = True

            ' This snapshots the checked rows on the UI thread. The worker reads m_xmlPublishItems and
            ' never touches ListView4 directly.
            Dim tmpList3 As New List(Of ListViewItem)

            ' Only checked rows are published. If no row is checked, the worker starts with an
            ' empty list.
            For Each li As ListViewItem In ListView4.CheckedItems
                Dim li2 As ListViewItem = li.Clone
                ' The copy's Name is set explicitly, so each copied row keeps the XML path that
                ' identifies its file.
                li2.Name = li.Name
                tmpList3.Add(li2)
            Next

            m_xmlPublishItems = tmpList3

            m_publishXMLWorker.RunWorkerAsync()

        End If
    End Sub

    '----------------- Sync Publishing-------------------------
    Private Sub butPublishSyncXML_Click(sender As System.Object, e As System.EventArgs) Handles butPublishSyncXML.Click

        butPublishXML.Enabled = False
        butPublishSyncXML.Enabled = False

        labelPublishingXML.Visible = True
        labelPublishingXML.Text = "Publishing..."
        labelPublishingXML.ForeColor = System.Drawing.Color.Red

        m_publishSyncXMLWorker.WorkerReportsProgress = True
        m_publishSyncXMLWorker.WorkerSupportsCancellation = True

        Dim tmpList3 As New List(Of ListViewItem)

        For Each li As ListViewItem In ListView4.CheckedItems
            Dim li2 As ListViewItem = li.Clone
            li2.Name = li.Name
            tmpList3.Add(li2)
        Next

        m_xmlPublishItems = tmpList3
        ' This path fills the same m_xmlPublishItems field that the other publish button uses.
        m_publishSyncXMLWorker.RunWorkerAsync()
    End Sub

End Class
