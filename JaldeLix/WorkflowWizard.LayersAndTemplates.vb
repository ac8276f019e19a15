' Builds map layer definition files for a workflow table and keeps the feature and inspection
' tables' columns in step. It also reorders column lists by buttons and drag-and-drop, imports and
' exports form definitions as XML files, and creates, edits and deletes print templates.
' txtWFTable.Text is the base table name: the inspection table adds an "Inspection" suffix, and
' the layer views queried here add a "lyr" prefix. flgLoading is set around programmatic list
' changes so the check handlers skip SaveViews, and ListBox1.Tag carries the current template
' folder from the radio handlers to the template buttons.
Imports MapSync.GeoLib.PluginGoMapSync
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Data.Services.Client
Imports System.Linq

Imports JaldeLix.GalveRio
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form

#Region "Inspection Layer"
    Private Sub butBuildInspLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butBuildInspLayer.Click, butBuildLayer.Click
        Try
            ' Processes pending window messages so the form can repaint before the database and
            ' file work starts.
            Application.DoEvents()
            ' "Build and Save Layer" builds the layer of the table chosen in cboMapLayerType and saves
            ' the checked columns, in list order, as its maplayer view; the inspection button always
            ' builds the inspection layer.
            Dim sLayer As String = "Inspection"
            ' sLayer becomes empty only for the general button with Feature chosen, so for table
            ' "Hydrant" the layer is "lyrHydrant" rather than "lyrHydrantInspection".
            If sender Is butBuildLayer AndAlso cboMapLayerType.SelectedIndex = MapLayerType.Feature Then sLayer = ""
            Dim flds As String = ""
            Dim wf As New clsWorkFlows

            ' The upper bound is Count-1, so the array has exactly one slot per checked column,
            ' and it is empty when nothing is checked.
            Dim m_Array(ListView3.CheckedItems.Count - 1) As String
            Dim i As Integer = 0

            Dim intAuto As Integer = 0
            If chkAutoPublish.Checked = True Then intAuto = 1

            For Each itm As ListViewItem In ListView3.CheckedItems
                ' Only the four listed types add a bracketed name to flds, and the result keeps
                ' its trailing comma: "ID" (Int32) and "Note" (String) give "[ID],[Note],".
                ' Columns of other types still go into m_Array.
                Select Case itm.SubItems(1).Text.ToLower
                    Case "string"
                        flds += "[" + itm.Text + "],"
                    Case "int32", "integer"
                        flds += "[" + itm.Text + "],"
                    Case "double"
                        flds += "[" + itm.Text + "],"
                    Case "datetime"
                        flds += "[" + itm.Text + "],"
                End Select
                m_Array(i) = itm.Text
                i += 1
            Next

            ' Only the general button recreates the view from the checked columns; the inspection
            ' button writes layer files without touching the view.
            If sender Is butBuildLayer Then wf.CreateMapLayerView(m_ODBC.CS, txtWFTable.Text & sLayer, flds)

            ClearGsGoMapLayer(sLayer <> "")

            ' Layer files go under the root data folder, in a subfolder per signed-in user, then
            ' per project.
            Dim strPath As String = g_RootData + "\GsGo\" + g_Blob.GoUser.GoUID() + "\"
            Dim strConfigFile As String = ""
            Dim m_Prec() As String = {"xlong", "ylat"}
            Dim m_AssociateImage As New List(Of String)
            Dim m_MapDefaults As String = txtMapDefaults.Text

            ' The global edit flags are swapped for the checkbox values while the layer files are
            ' written, and the Finally block restores them even if writing throws.
            Dim AllowXMLEdit As Boolean = g_AllowXMLEdit
            Dim AllowODBCEdit As Boolean = g_AllowODBCEdit
            g_AllowXMLEdit = chkAllowAdd.Checked
            g_AllowODBCEdit = chkAllowEdit.Checked

            Try
            ' Each checked project gets its own file, named from the workflow name, sLayer and
            ' ".gse.xml", e.g. "HydrantsInspection.gse.xml".
            For Each itm As ListViewItem In ListView4.Items
                If itm.Checked = True Then
                    Dim prj As GoProjectEntity = itm.Tag

                    strConfigFile = strPath + prj.GoProjectID + "\GeoSearchLayers\" + txtWFName.Text + sLayer + ".gse.xml"
                    ' The layer is named "lyr" + table + sLayer with key field MUID_G. The
                    ' auto-publish checkbox is passed as 0 or 1 in the last argument.
                    WriteODBCtoXML(m_Array, m_ODBC.CS, "lyr" + txtWFTable.Text + sLayer, 1, "MUID_G", strConfigFile, m_Prec, m_AssociateImage, m_MapDefaults, txtRelates.Text, "", txtWFTable.Text + sLayer, intAuto)
                End If
            Next
            Finally
            g_AllowXMLEdit = AllowXMLEdit
            g_AllowODBCEdit = AllowODBCEdit
            End Try
        Catch ex As Exception
            ' Errors are logged rather than shown or rethrown, so a failed build leaves the form
            ' open with no message.
            AddGsGOErr("WorkflowWizard", "butBuildInspLayer_Click_1", ex.Message)
        End Try


    End Sub
    ''' <summary>
    ''' Makes the two tables share column names. Inspection-list columns missing from the feature
    ''' list are added to the feature table, then feature-list columns missing from the inspection
    ''' list are added to the inspection table. Names are compared case-insensitively, and flgNoSave
    ''' is held while the columns change.
    ''' </summary>
    Private Sub butRefreshColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRefreshColumns.Click
        flgNoSave = True
        Dim wf As New clsWorkFlows
        For Each li As ListViewItem In lsvInsp.Items
            Dim _OK As Boolean = True
            For Each itm As ListViewItem In lsvFeature.Items
                If itm.Text.ToLower = li.Text.ToLower Then
                    _OK = False
                    Exit For
                End If
            Next
            If _OK = True Then
                ' String columns pass the third subitem along with the type; datetime columns pass
                ' the literal "datetime" and no third value; any other type passes its type text
                ' as shown.
                If li.SubItems(1).Text.ToLower = "string" Then
                    wf.AddField(m_ODBC.CS, txtWFTable.Text, li.Text, li.SubItems(1).Text, li.SubItems(2).Text)
                ElseIf li.SubItems(1).Text.ToLower = "datetime" Then
                    wf.AddField(m_ODBC.CS, txtWFTable.Text, li.Text, "datetime", "")
                Else
                    wf.AddField(m_ODBC.CS, txtWFTable.Text, li.Text, li.SubItems(1).Text, "")
                End If
            End If
        Next

        'Now loop through the feature list to see if a new column should be added to the inspection table
        For Each lf As ListViewItem In lsvFeature.Items
            Dim _OK As Boolean = True
            For Each li As ListViewItem In lsvInsp.Items
                If li.Text.ToLower = lf.Text.ToLower Then
                    _OK = False
                    Exit For
                End If
            Next
            If _OK = True Then
                If lf.SubItems(1).Text.ToLower = "string" Then
                    wf.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", lf.Text, lf.SubItems(1).Text, lf.SubItems(2).Text)
                ElseIf lf.SubItems(1).Text.ToLower = "datetime" Then
                    wf.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", lf.Text, "datetime", "")
                Else
                    wf.AddField(m_ODBC.CS, txtWFTable.Text & "Inspection", lf.Text, lf.SubItems(1).Text, "")
                End If
            End If
        Next
        ' Both lists are reloaded from the database so they show the columns just added.
        GetColumns(txtWFTable.Text, lsvFeature, True)
        GetColumns(txtWFTable.Text & "inspection", lsvInsp, True)

        flgNoSave = False
    End Sub
    ''' <summary>
    ''' Replaces the inspection column list with the feature list's items. Clones are added because
    ''' a ListViewItem can belong to only one ListView. flgLoading keeps the ItemChecked handler
    ''' from saving on every add, and SaveViews runs once at the end.
    ''' </summary>
    Private Sub butMatchChecked_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMatchChecked.Click
        flgLoading = True
        lsvInsp.Items.Clear()
        For Each lvf As ListViewItem In lsvFeature.Items
            Dim itm As ListViewItem = lvf.Clone
            lsvInsp.Items.Add(itm)
        Next
        flgLoading = False
        SaveViews()
    End Sub

    ''' <summary>
    ''' Moves the first selected inspection column down one place. The clone is inserted at the old
    ''' index + 1 after the original is removed, so the item at index 2 of 5 ends at 3. The last
    ''' item stays put.
    ''' </summary>
    Private Sub butInspDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butInspDown.Click
        flgLoading = True

        If lsvInsp.SelectedItems.Count <> 0 Then
            Dim m_ItemIndex As Integer
            Dim Itm As ListViewItem = lsvInsp.SelectedItems(0)
            If Itm.Index <> lsvInsp.Items.Count - 1 Then
                m_ItemIndex = Itm.Index
                Itm = Itm.Clone()
                lsvInsp.Items.Remove(lsvInsp.SelectedItems(0))
                lsvInsp.Items.Insert(m_ItemIndex + 1, Itm)
                Itm.Selected = True
            End If
        End If
        SaveViews()
        flgLoading = False
    End Sub
    ''' <summary>
    ''' Mirror of the down button: the clone goes in at the old index - 1, and the first item stays
    ''' put.
    ''' </summary>
    Private Sub butInspUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butInspUp.Click
        flgLoading = True
        If lsvInsp.SelectedItems.Count <> 0 Then
            Dim m_ItemIndex As Integer
            Dim Itm As ListViewItem = lsvInsp.SelectedItems(0)
            If Itm.Index <> 0 Then
                m_ItemIndex = Itm.Index
                Itm = Itm.Clone()
                lsvInsp.Items.Remove(lsvInsp.SelectedItems(0))
                lsvInsp.Items.Insert(m_ItemIndex - 1, Itm)
                Itm.Selected = True
            End If
        End If
        SaveViews()
        flgLoading = False
    End Sub

    Private Sub lsvInsp_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lsvInsp.DragDrop, lsvFeature.DragDrop
        ' The inspection and feature column lists reorder the same way; lsv is the list dropped on.
        Dim lsv As ListView = CType(sender, ListView)
        If lsv.SelectedItems.Count = 0 Then
            Return
        End If
        Dim p As Point = lsv.PointToClient(New Point(e.X, e.Y))
        ' GetItemAt returns Nothing when the drop lands on empty space below the items, and the
        ' handler then leaves the order as it is.
        Dim item As ListViewItem = lsv.GetItemAt(p.X, p.Y)
        If item Is Nothing Then
            Return
        End If

        flgLoading = True

        ' the index of the item at the drop point
        Dim firstSelectedItemIndex As Integer = item.Index

        ' convert the selected items to an array
        Dim orderedItems(lsv.SelectedItems.Count) As ListViewItem
        ' The selection is copied first because removing items during the move changes
        ' lsv.SelectedItems.
        For j As Integer = 0 To lsv.SelectedItems.Count - 1
            orderedItems(j) = lsv.SelectedItems(j)
        Next

        ' insert the selected items in the new locations
        For i As Integer = 0 To lsv.SelectedItems.Count - 1
            ' i is the index of the new items to be inserted
            Dim o As ListViewItem = orderedItems(i)

            ' the new item to be inserted
            ' i is the offset, j is the index of the new item insertion.
            Dim j As Integer = firstSelectedItemIndex

            'If the drop point is inside the top item, return because no change in order is necessary
            If j = o.Index Then
                Return
            End If

            ''if the selected item is inserted before the target drop position, the
            ''insertion is off by 1
            If o.Index < j Then
                ' With A,B,C,D, dragging A (0) onto C (2) gives j = 3: inserting the clone gives
                ' A,B,C,A',D, and removing A gives B,C,A',D. Dragging D (3) onto B (1) gives j = 1
                ' and ends as A,D',B,C. Later items are placed at the drop index plus their offset
                ' i.
                j += 1
            Else
                j = firstSelectedItemIndex + i
            End If

            ' insert the dragged items
            Dim itm As ListViewItem = o.Clone
            ' Inserting the clone before removing the original keeps j pointing at the intended
            ' position, as the worked example above shows.
            lsv.Items.Insert(j, itm)
            lsv.Items.Remove(o) 'Moved it to after the insert into the new location for drag-and-drop to work
        Next

        flgLoading = False
        SaveViews()


    End Sub

    ''' <summary>
    ''' Allows a move only when the data carries the selected-items collection that the ItemDrag
    ''' handlers pass to DoDragDrop; otherwise the effect stays None and no drop happens.
    ''' </summary>
    Private Sub lsvInsp_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lsvInsp.DragEnter, lsvFeature.DragEnter
        For i As Integer = 0 To e.Data.GetFormats().Length - 1
            If e.Data.GetFormats()(i).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                e.Effect = DragDropEffects.Move
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gaining focus resets flgLoading, so later check changes made by the user are saved again.
    ''' </summary>
    Private Sub lsvInsp_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvInsp.GotFocus, lsvFeature.GotFocus
        flgLoading = False
    End Sub

    Private Sub lsvInsp_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lsvInsp.ItemChecked, lsvFeature.ItemChecked
        ' With several items selected, SaveViews runs only when m_CheckCount equals the selection
        ' count minus one, so with 3 selected it saves when the count is 2. m_CheckCount is
        ' incremented on every such event and is not reset here.
        If CType(sender, ListView).SelectedItems.Count > 1 Then
            If m_CheckCount = CType(sender, ListView).SelectedItems.Count - 1 Then
                If flgLoading = False Then
                    SaveViews()
                End If
            End If
            m_CheckCount += 1
        Else
            ' With one or no item selected, every check change saves unless a programmatic load is
            ' in progress.
            If flgLoading = False Then
                SaveViews()
            End If
        End If
    End Sub

#End Region

#Region "Import Form"
    ''' <summary>
    ''' Adds an imported form under the user's web ID only when no form with the same ID exists. It
    ''' adds the form, re-reads it, copies the name, description and definition, ties it to this
    ''' workflow and stores it, then lists it. If the ID already exists, only a message is shown.
    ''' </summary>
    Private Sub AddExistingForm(ByVal argFrm As GoXMLHandler.objForm)
        Try
            Dim m_ID As String = argFrm.ID
            Dim frm As GalveRio.GoFormEntity = g_Blob.QueryGoForm(g_Blob.GoUser.WebID(), m_ID)
            If frm Is Nothing Then
                If g_Blob.AddGoForm(g_Blob.GoUser.WebID(), m_ID) = True Then
                    frm = g_Blob.QueryGoForm(g_Blob.GoUser.WebID(), m_ID)
                    If Not frm Is Nothing Then
                        frm.FormName = argFrm.Name
                        frm.FormDescription = argFrm.GoForm.FormDescription
                        frm.FormDefinition = argFrm.GoForm.FormDefinition
                        ' For web ID "W1" and table "Hydrant" the workflow ID is "W1.Hydrant", and
                        ' the office process below becomes "Simple WF:vwHydrant|False|False".
                        frm.WorkflowID = g_Blob.GoUser.WebID() & "." & txtWFTable.Text
                        frm.OfficeProcess = "Simple WF:" & "vw" & txtWFTable.Text & "|False|False"
                        frm.InUse = 0
                        If g_Blob.UpdateGoForm(frm) = True Then
                            ' The form is read back after the update so the list item's Tag holds
                            ' the stored entity, and its FormID becomes the item's Name.
                            frm = g_Blob.QueryGoForm(g_Blob.GoUser.WebID(), m_ID)
                            Dim itm As ListViewItem = lsvForms.Items.Add(frm.FormName)
                            itm.ImageKey = "bluearrow"
                            itm.Tag = frm
                            itm.Name = frm.FormID
                            itm.Selected = True
                        End If
                    End If
                End If
            Else
                If Not frm Is Nothing Then
                    ShowMessageGo(False, "Form is already in use. Purge the form or create a copy")
                End If
            End If
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "AddExistingForm", ex.Message)
        End Try
    End Sub
    Private Sub ImportFormsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportFormsToolStripMenuItem.Click
        ' Forms are exchanged through Documents\DalneRex Go\Forms, and both folders are created if
        ' missing.
        Dim strPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        strPath = strPath + "\DalneRex Go"
        CreateFolder(strPath)
        strPath += "\Forms"
        CreateFolder(strPath)
        Dim gox As New GoXMLHandler
        Dim frmPick As New frmPickTable
        ' The picker is filled with form names in the same order as LoadedForms, so its selected
        ' index is used directly to index that list.
        Dim LoadedForms As List(Of GoXMLHandler.objForm) = gox.GetListofForms(strPath)

        For Each frm In LoadedForms
            frmPick.ListBox1.Items.Add(frm.GoForm.FormName)
        Next
        frmPick.ShowDialog()
        If frmPick.Cancel = False Then
            AddExistingForm(LoadedForms(frmPick.ListBox1.SelectedIndex))
        End If
        frmPick.Dispose()
        frmPick = Nothing
    End Sub
    ''' <summary>
    ''' Writes the active form as a DataSet XML file. The form definition is read in as tables, an
    ''' "info" table with one metadata row is added, and everything is written with its schema to
    ''' the Forms folder in Documents.
    ''' </summary>
    Private Sub ExportFormsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportFormsToolStripMenuItem.Click
        Try


            Dim strPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            strPath = strPath + "\DalneRex Go"
            CreateFolder(strPath)
            strPath += "\Forms"
            CreateFolder(strPath)

            ' The export folders are created before this check, so they exist even when no form is
            ' active.
            If m_ActiveItem Is Nothing Then
                Return
            End If

            Dim fm As GalveRio.GoFormEntity = m_ActiveItem.Tag
            CreateFolder(CheckforSlash(g_RootWebIDPath) + "Forms")
            Dim ds As New System.Data.DataSet
            Dim reader As New StringReader(fm.FormDefinition)
            ' ReadXml infers the tables and columns from the definition XML, and the "info" table
            ' is then added beside them.
            ds.ReadXml(reader)
            ds.Tables.Add("info")
            ds.Tables("info").Columns.Add("id", GetType(String))
            ds.Tables("info").Columns.Add("name", GetType(String))
            ds.Tables("info").Columns.Add("description", GetType(String))
            ds.Tables("info").Columns.Add("workflowid", GetType(String))
            ds.Tables("info").Columns.Add("officeprocess", GetType(String))

            Dim dr As DataRow = ds.Tables("info").Rows.Add()
            dr("id") = fm.FormID
            dr("name") = fm.FormName
            dr("description") = fm.FormDescription
            dr("workflowid") = fm.WorkflowID
            dr("officeprocess") = fm.OfficeProcess
            dr.AcceptChanges()

            ' WriteSchema embeds the schema so the file can be read back with the same tables and
            ' columns. Form "Daily" with ID "F7" becomes "Daily-F7.goform.xml".
            ds.WriteXml(CheckforSlash(strPath) + fm.FormName + "-" + fm.FormID + ".goform.xml", XmlWriteMode.WriteSchema)
            ds.Dispose()
            ds = Nothing
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "ExportFormsToolStripMenuItem_Click_1", ex.Message)
        End Try

    End Sub

#End Region

#Region "Drag and Drop Feature to Inspection"

    Private Sub lsvInsp_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lsvInsp.ItemDrag
        ' Starts a move drag carrying the selected items; the collection's type name is the format
        ' the DragEnter handlers check for.
        lsvInsp.DoDragDrop(lsvInsp.SelectedItems, DragDropEffects.Move)
    End Sub
#End Region

#Region "Drag and Drop Grids"


    ''' <summary>
    ''' Reorders the map layer columns by the same insert-then-remove steps as lsvInsp_DragDrop. No
    ''' save is made here, and the new order takes effect when the layer is built, since the checked
    ''' columns are read in list order.
    ''' </summary>
    Private Sub ListView3_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView3.DragDrop
        If ListView3.SelectedItems.Count = 0 Then
            Return
        End If
        Dim p As Point = ListView3.PointToClient(New Point(e.X, e.Y))
        Dim item As ListViewItem = ListView3.GetItemAt(p.X, p.Y)
        If item Is Nothing Then
            Return
        End If
        flgLoading = True
        Dim firstSelectedItemIndex As Integer = item.Index
        ' The selection is snapshotted before any item is moved, because removals change
        ' ListView3.SelectedItems.
        Dim orderedItems(ListView3.SelectedItems.Count) As ListViewItem
        For j As Integer = 0 To ListView3.SelectedItems.Count - 1
            orderedItems(j) = ListView3.SelectedItems(j)
        Next

        ' insert the selected items in the new locations
        For i As Integer = 0 To ListView3.SelectedItems.Count - 1
            ' i is the index of the new items to be inserted
            Dim o As ListViewItem = orderedItems(i)

            ' the new item to be inserted
            ' i is the offset, j is the index of the new item insertion.
            Dim j As Integer = firstSelectedItemIndex

            'If the drop point is inside the top item, return because no change in order is necessary
            If j = o.Index Then
                Return
            End If

            ''if the selected item is inserted before the target drop position, the
            ''insertion is off by 1
            If o.Index < j Then
                j += 1
            Else
                j = firstSelectedItemIndex + i
            End If

            ' insert the dragged items
            Dim itm As ListViewItem = o.Clone
            ListView3.Items.Insert(j, itm)
            ListView3.Items.Remove(o) 'Moved it to after the insert into the new location for drag-and-drop to work
        Next


    End Sub

    Private Sub ListView3_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView3.DragEnter
        For i As Integer = 0 To e.Data.GetFormats().Length - 1
            If e.Data.GetFormats()(i).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                e.Effect = DragDropEffects.Move
            End If
        Next
    End Sub

    Private Sub ListView3_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView3.ItemDrag
        ' Starts the drag that ListView3_DragEnter accepts by matching the selected-items
        ' collection format.
        ListView3.DoDragDrop(ListView3.SelectedItems, DragDropEffects.Move)
    End Sub

#End Region

#Region "Help"

    Private Sub butHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butHelp.Click
        Dim objHelp As New Process()
        ' With UseShellExecute the address is opened by the shell's default handler rather than
        ' run as a program.
        objHelp.StartInfo.UseShellExecute = True
        objHelp.StartInfo.FileName = "http://docs.example/help/category/workflow"
        objHelp.Start()
    End Sub

#End Region

#Region "Counties"

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        'Refresh the counties from the server
        Dim wf As New clsWorkFlows
        ' The refresh is run against the same connection string used by the rest of the wizard.
        wf.UnitedSystemsRefresh(m_ODBC.CS)
    End Sub

#End Region

#Region "Templates"

    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'Create a new template
        If Not System.Text.RegularExpressions.Regex.IsMatch(txtWFTable.Text, "^\w+$") Then Exit Sub
        Dim m_TemplateName As String = txtWFTable.Text & "_"

        Dim boolFeature As Boolean = True
        If RadioButton4.Checked = True Then
            m_TemplateName += "Feature_"
            boolFeature = True
        Else
            m_TemplateName += "Inspection_"
            boolFeature = False


        End If

        ' ListBox1.Tag holds the template folder set by the radio handlers, so the Feature or
        ' Inspection subfolder is already chosen.
        Dim m_Path As String = ListBox1.Tag

        Dim strTName As String

        ' Takes the first unused name from suffix 0 to 99: if "Hydrant_Feature_0.wfprint.xml"
        ' exists, "Hydrant_Feature_1.wfprint.xml" is used. If all 100 are taken, m_TemplateName
        ' keeps the bare prefix.
        For i = 0 To 99
            strTName = m_TemplateName + i.ToString + ".wfprint.xml"
            If System.IO.File.Exists(CheckforSlash(m_Path) + strTName) = False Then
                m_TemplateName = strTName
                Exit For
            End If
        Next

        Dim m_Template As String = m_TemplateName
        Dim strTemplate As String = CheckforSlash(m_Path) + m_Template
        Dim frm As New frmBuildTemplate

        ' The trailing backslash is trimmed because Setpath receives the folder without it.
        frm.Setpath(m_Path.TrimEnd("\"))
        Dim ds As System.Data.DataSet
        If boolFeature = True Then
            'Perform a query against the database to get the schema
            ds = GetODBCDataSetSchema(m_ODBC.CS, "Select * from lyr" & txtWFTable.Text, txtWFTable.Text)
        Else
            'Perform a query against the database to get the schema
            ds = GetODBCDataSetSchema(m_ODBC.CS, "Select * from lyr" & txtWFTable.Text & "Inspection", txtWFTable.Text + "Inspection")
        End If
        frm.GetFieldListfromDS(ds)
        frm.cboTemplate.Text = m_Template
        frm.cboTemplate.Enabled = False
        frm.OpenTemplate()
        ' The designer runs modally with the template name locked, so the file check below happens
        ' only after it closes.
        frm.ShowDialog()
        Dim strT As String
        Dim strF As String
        ' The new template is listed only if the designer actually saved the file.
        If System.IO.File.Exists(strTemplate) = True Then
            GetFileName(strTemplate, strT, strF)
            ListBox1.Items.Add(strT)
        End If
        frm.Dispose()
        frm = Nothing
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If ListBox1.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim m_TemplateName As String = txtWFTable.Text & "_"

        Dim boolFeature As Boolean = True
        If RadioButton4.Checked = True Then
            m_TemplateName += "Feature_"
            boolFeature = True
        Else
            m_TemplateName += "Inspection_"
            boolFeature = False


        End If

        Dim m_Path As String = ListBox1.Tag
        Dim m_Template As String = ListBox1.SelectedItem
        Dim strTemplate As String = CheckforSlash(m_Path) + m_Template
        ' The selected template's file is deleted from the current folder, and its entry is
        ' removed from the list.
        DeleteFile2(strTemplate)
        ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Opens the selected template in the designer with the same schema lookup as the create
    ''' button. The list is not changed, since the file already exists.
    ''' </summary>
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If ListBox1.SelectedIndex < 0 Then
            Exit Sub
        End If
        If Not System.Text.RegularExpressions.Regex.IsMatch(txtWFTable.Text, "^\w+$") Then Exit Sub
        Dim m_TemplateName As String = txtWFTable.Text & "_"
        Dim BoolFeature As Boolean = True
        If RadioButton4.Checked = True Then
            m_TemplateName += "Feature_"
            BoolFeature = True
        Else
            m_TemplateName += "Inspection_"
            BoolFeature = False

        End If

        Dim m_Path As String = ListBox1.Tag
        Dim m_Template As String = ListBox1.SelectedItem
        Dim strTemplate As String = CheckforSlash(m_Path) + m_Template
        Dim frmBuildTemplate As New frmBuildTemplate
        frmBuildTemplate.Setpath(m_Path.TrimEnd("\"))
        Dim ds As System.Data.DataSet
        If BoolFeature = True Then
            'Perform a query against the database to get the schema
            ds = GetODBCDataSetSchema(m_ODBC.CS, "Select * from lyr" & txtWFTable.Text, txtWFTable.Text)
        Else
            'Perform a query against the database to get the schema
            ds = GetODBCDataSetSchema(m_ODBC.CS, "Select * from lyr" & txtWFTable.Text & "Inspection", txtWFTable.Text + "Inspection")
        End If
        frmBuildTemplate.GetFieldListfromDS(ds)
        frmBuildTemplate.cboTemplate.Text = m_Template
        frmBuildTemplate.cboTemplate.Enabled = False
        frmBuildTemplate.OpenTemplate()
        frmBuildTemplate.ShowDialog()
        frmBuildTemplate.Dispose()
        frmBuildTemplate = Nothing


    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged, TabControl1.SelectedIndexChanged
        'Radio button changed.. then read in the print templates
        ' A tab change reads them too, so the Print Templates tab opens on the checked radio's list.
        If txtWFTable.Text = "" Then Exit Sub
        ' The folder comes from GetPrintTemplatePath plus a Feature or Inspection subfolder. If
        ' neither radio is checked, the base folder is used.
        Dim m_PrintPath As String = GetPrintTemplatePath(txtWFTable.Text)

        ListBox1.Items.Clear()
        If RadioButton4.Checked = True Then
            m_PrintPath += "\Feature"
        ElseIf RadioButton5.Checked = True Then
            m_PrintPath += "\Inspection"
        End If

        Dim tmp() As String = System.IO.Directory.GetFiles(m_PrintPath, "*.wfprint.xml")
        ' The folder is kept in ListBox1.Tag for the create, edit and delete buttons.
        ListBox1.Tag = m_PrintPath
        For Each m_FN As String In tmp
            Dim m_Template As String
            Dim m_File As String

            ' GetFileName splits the full path, and only the template part goes into the list.
            GetFileName(m_FN, m_Template, m_File)
            ListBox1.Items.Add(m_Template)
        Next
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        ' Same reading of the template folder as RadioButton4_CheckedChanged, for the inspection
        ' radio.
        If txtWFTable.Text = "" Then Exit Sub
        Dim m_PrintPath As String = GetPrintTemplatePath(txtWFTable.Text)

        ListBox1.Items.Clear()
        If RadioButton4.Checked = True Then
            m_PrintPath += "\Feature"
        ElseIf RadioButton5.Checked = True Then
            m_PrintPath += "\Inspection"
        End If

        Dim tmp() As String = System.IO.Directory.GetFiles(m_PrintPath, "*.wfprint.xml")
        ListBox1.Tag = m_PrintPath
        For Each m_FN As String In tmp
            Dim m_Template As String
            Dim m_File As String

            GetFileName(m_FN, m_Template, m_File)
            ListBox1.Items.Add(m_Template)
        Next
    End Sub

#End Region

#Region "Map Layers"

    ''' <summary>
    ''' The chosen layer type decides which table's columns fill ListView3; Button4 is enabled for
    ''' every type except Inspection.
    ''' </summary>
    Private Sub cboMapLayerType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMapLayerType.SelectedIndexChanged
        Button4.Enabled = True
        Select Case cboMapLayerType.SelectedIndex
            Case MapLayerType.Feature
                GetColumnsMapLayer(txtWFTable.Text, ListView3, False)

            Case MapLayerType.Inspection
                GetColumnsMapLayer(txtWFTable.Text & "inspection", ListView3, False)
                Button4.Enabled = False

        End Select
    End Sub

    ''' <summary>
    ''' Moves the selected map layer column one place up or down; Build and Save Layer keeps the
    ''' list order.
    ''' </summary>
    Private Sub butMapUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butMapUp.Click, butMapDown.Click
        If ListView3.SelectedItems.Count = 0 Then Exit Sub
        Dim Itm As ListViewItem = ListView3.SelectedItems(0)
        ' Up subtracts one and down adds one, so moving up from index 0 gives -1 and the next line
        ' exits.
        Dim m_ItemIndex As Integer = Itm.Index + If(sender Is butMapUp, -1, 1)
        If m_ItemIndex < 0 Or m_ItemIndex >= ListView3.Items.Count Then Exit Sub
        ' The item itself is removed and reinserted without a clone, since after Remove it no
        ' longer belongs to the list.
        ListView3.Items.Remove(Itm)
        ListView3.Items.Insert(m_ItemIndex, Itm)
        Itm.Selected = True
    End Sub

#End Region

    Private Sub cboProject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboProject.SelectedIndexChanged
        Try
            ' Changing the project reruns the layer refresh, passing butRefreshLayers as the
            ' sender so that handler runs as if clicked.
            butRefreshLayers_Click(butRefreshLayers, New System.EventArgs)
        Catch ex As Exception
            AddGsGOErr("WorkflowWizard", "cboProject_SelectedIndexChanged", ex.Message)
        End Try
    End Sub


End Class
