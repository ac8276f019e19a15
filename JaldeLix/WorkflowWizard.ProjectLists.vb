Imports JaldeLix.GalveRio

Partial Public Class WorkflowWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The entries of cboMapLayerType, in list order.
    ''' </summary>
    Friend Enum MapLayerType
        Feature = 0
        Inspection = 1
    End Enum

    ''' <summary>
    ''' Text of a project in the project lists, e.g. "Main Street (P123)".
    ''' </summary>
    Private Function ProjectDisplayName(ByVal argProject As GoProjectEntity) As String
        Return argProject.Description & " (" & argProject.GoProjectID & ")"
    End Function

    ''' <summary>
    ''' Fills ListView2 with the account's projects (Tag = the project) and checks each project
    ''' that already has the active form assigned.
    ''' </summary>
    Private Sub GetProjects()
        Try
            ListView2.Items.Clear()
            If m_Projects Is Nothing Then Exit Sub
            Dim LForm As GoFormEntity = Nothing
            If Not m_ActiveItem Is Nothing Then LForm = m_ActiveItem.Tag
            For Each p As GoProjectEntity In m_Projects
                Dim item As ListViewItem = ListView2.Items.Add(ProjectDisplayName(p))
                item.Tag = p
                If Not LForm Is Nothing Then
                    Dim FormList As List(Of GoPFormEntity) = g_Blob.QueryGoPForms(p.GoProjectID)
                    If Not FormList Is Nothing Then
                        For Each OG As GoPFormEntity In FormList
                            If OG.FormID.ToLower = LForm.FormID.ToLower Then
                                item.Checked = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "GetProjects", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the map-layer project list ListView4 (checkboxes, Tag = the project) and cboProject
    ''' from the account's projects. cboProject starts on the active project, else the first one.
    ''' </summary>
    Private Sub GetMapProjects()
        Try
            ListView4.Items.Clear()
            cboProject.Items.Clear()
            If m_Projects Is Nothing Then Exit Sub
            Dim iSelect As Integer = 0
            For Each p As GoProjectEntity In m_Projects
                Dim item As ListViewItem = ListView4.Items.Add(ProjectDisplayName(p))
                item.Tag = p
                cboProject.Items.Add(ProjectDisplayName(p))
                If Not g_GoProject Is Nothing Then
                    If p.GoProjectID = g_GoProject.GoProjectID Then iSelect = cboProject.Items.Count - 1
                End If
            Next
            If cboProject.Items.Count > 0 Then cboProject.SelectedIndex = iSelect
        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "GetMapProjects", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the workflow's map-layer file (the inspection layer when argInspection is True)
    ''' from the GeoSearchLayers folder of every listed project, so a rebuild leaves it only in
    ''' the projects checked for it.
    ''' </summary>
    Private Sub ClearGsGoMapLayer(ByVal argInspection As Boolean)
        Try
            Dim strPath As String = g_RootData + "\GsGo\" + g_Blob.GoUser.GoUID() + "\"
            Dim strLayer As String = txtWFName.Text
            If argInspection Then strLayer = strLayer & "Inspection"
            For Each itm As ListViewItem In ListView4.Items
                Dim prj As GoProjectEntity = itm.Tag
                Dim strFile As String = strPath + prj.GoProjectID + "\GeoSearchLayers\" + strLayer + ".gse.xml"
                If IO.File.Exists(strFile) Then IO.File.Delete(strFile)
            Next
        Catch ex As Exception
            modJaldeLix.AddGsGOErr("WorkflowWizard", "ClearGsGoMapLayer", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The workflow print-template folder "wfprinttemplates" beside the WebID folder (the one
    ''' Form1 prints from), with its Feature and Inspection subfolders created. Templates of all
    ''' workflows share it; their names start with the table name.
    ''' </summary>
    Private Function GetPrintTemplatePath(ByVal argTable As String) As String
        Dim fName As String = ""
        Dim fPath As String = ""
        GetFileName(g_RootWebIDPath.TrimEnd("\"c), fName, fPath)
        Dim strPath As String = fPath & "wfprinttemplates"
        CreateFolder(strPath & "\Feature")
        CreateFolder(strPath & "\Inspection")
        Return strPath
    End Function

End Class
