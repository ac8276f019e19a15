' Moves form definitions between blob query results and local "*.goform.xml" files and reads them
' back. The two writers parse each form's definition XML into a DataSet, append an "info" table
' holding id, name and description, and save it with schema under the root Forms folder or a given
' path. The readers scan such files: FindLocalFormbyID matches a "formid" item through
' GetXMLValue2, and GetListofForms rebuilds objForm entries from the info table. Each GoXMLHandler
' method catches all exceptions and returns an empty string, False, Nothing or an empty list, or
' just stops writing.
Imports System.IO
Public Class GoXMLHandler



    ''' <summary>
    ''' Returns the "value" column of the first row whose first column equals argItemName, ignoring
    ''' case, e.g. a row ("FormID", "abc") looked up with "formid" gives "abc". With no matching
    ''' row, indexing the query fails and the catch returns "".
    ''' </summary>
    Friend Function GetXMLValue2(ByVal argTable As DataTable, ByVal argItemName As String) As String
        Try

       
            ' The query is deferred, so each myQ(0) below runs it again over the rows.
            Dim myQ = From c In argTable.Rows _
            Where c(0).ToString.ToLower = argItemName.ToLower
            Select c


            If myQ(0)("value") IsNot Nothing Then
                Return myQ(0)("value").ToString()
            End If

            Return ""


        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' True when at least one row's first column matches argItemName case-insensitively; any
    ''' failure, such as a Nothing table, yields False.
    ''' </summary>
    Friend Function FieldExists(ByVal argTable As DataTable, ByVal argItemName As String) As Boolean
        Try
            Dim myQ = From c In argTable.Rows _
                  Where c(0).ToString.ToLower = argItemName.ToLower
                  Select c
            If myQ.Count = 0 Then Return False

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Loads every goform file with its schema and returns the first DataSet whose first table has
    ''' a "formid" item equal to argFormID, ignoring case. The order in which files are checked
    ''' follows Directory.GetFiles. Nothing means no match or a failure.
    ''' </summary>
    Friend Function FindLocalFormbyID(ByVal argFormID As String) As DataSet

        Try
            Dim alldocs() = Directory.GetFiles(CheckforSlash(g_RootWebIDPath) & "forms", "*.goform.xml")
            Dim tmpds As DataSet
            For Each doc In alldocs
                tmpds = New DataSet
                tmpds.ReadXml(doc, XmlReadMode.ReadSchema)
                ' Tables(0) is the first table read from the file, not the "info" table, which the
                ' writers append after the definition tables.
                Dim formid As String = GetXMLValue2(tmpds.Tables(0), "formid")
                If formid.ToLower = argFormID.ToLower Then
                    Return tmpds
                End If

            Next

            tmpds = Nothing
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes every form returned for the web ID as "Name-ID.goform.xml", e.g. name "Intake" and ID
    ''' "42" give "Intake-42.goform.xml". Because the Try wraps the whole loop, one failing form
    ''' stops all forms after it.
    ''' </summary>
    Friend Sub WriteAllFormstoXML(ByVal argWebID As String, Optional ByVal argSavePath As String = "")


        Try

    
        Dim goforms = g_Blob.QueryGoForms(argWebID)



        ' The root Forms folder is created even when argSavePath is supplied.
        CreateFolder(CheckforSlash(g_RootWebIDPath) & "Forms")
        For Each goform In goforms

                Dim ds As New DataSet
                Dim sr As New StringReader(goform.FormDefinition)
                ds.ReadXml(sr)

                ' Adding "info" after ReadXml keeps the definition's own tables first, which
                ' FindLocalFormbyID and GetListofForms rely on when they use Tables(0).
                ds.Tables.Add("info")
                ds.Tables("info").Columns.Add("id", GetType(String))
                ds.Tables("info").Columns.Add("name", GetType(String))
                ds.Tables("info").Columns.Add("description", GetType(String))
                Dim drr As DataRow = ds.Tables("info").Rows.Add()
                drr("id") = goform.FormID
                drr("name") = goform.FormName
                drr("description") = goform.FormDescription
                drr.AcceptChanges()

                ' An empty argSavePath selects the root Forms folder; otherwise CheckforSlash is
                ' applied to the given path before the file name is appended.
                If argSavePath = "" Then
                    ds.WriteXml(CheckforSlash(g_RootWebIDPath) & "Forms\" & goform.FormName & "-" & goform.FormID & ".goform.xml", XmlWriteMode.WriteSchema)
                Else
                    ds.WriteXml(CheckforSlash(argSavePath) & goform.FormName & "-" & goform.FormID & ".goform.xml", XmlWriteMode.WriteSchema)
                End If

                ds.Dispose()
                ds = Nothing

        Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Same output layout as WriteAllFormstoXML, but the forms come from QueryGoPForms for a
    ''' project ID, so GetListofForms reads files from either writer.
    ''' </summary>
    Friend Sub WriteFormstoXML(ByVal argProjectID As String, Optional argSavePath As String = "")

        Try
        Dim goforms = g_Blob.QueryGoPForms(argProjectID)
        CreateFolder(CheckforSlash(g_RootWebIDPath) & "Forms")

        For Each goform In goforms

            Dim ds As New DataSet
            Dim sr As New StringReader(goform.FormDefinition)
            ds.ReadXml(sr)

            ds.Tables.Add("info")
            ds.Tables("info").Columns.Add("id", GetType(String))
            ds.Tables("info").Columns.Add("name", GetType(String))
            ds.Tables("info").Columns.Add("description", GetType(String))
            Dim drr As DataRow = ds.Tables("info").Rows.Add()
            drr("id") = goform.FormID
            drr("name") = goform.FormName
            drr("description") = goform.FormDescription
            drr.AcceptChanges()

            If argSavePath = "" Then
                ds.WriteXml(CheckforSlash(g_RootWebIDPath) & "Forms\" & goform.FormName & "-" & goform.FormID & ".goform.xml", XmlWriteMode.WriteSchema)
            Else
                    ds.WriteXml(CheckforSlash(argSavePath) & goform.FormName & "-" & goform.FormID & ".goform.xml", XmlWriteMode.WriteSchema)
            End If

            ds.Dispose()
            ds = Nothing

        Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds one objForm per goform file in the root Forms folder or argPath, filling it from row
    ''' 0 of the "info" table. The GoForm entity is keyed by the current project ID and the form ID.
    ''' </summary>
    Friend Function GetListofForms(Optional ByVal argPath As String = "") As List(Of objForm)
        Try


            Dim allforms As List(Of objForm) = New List(Of objForm)

            Dim alldocs() As String


            If argPath = "" Then
                alldocs = Directory.GetFiles(CheckforSlash(g_RootWebIDPath) & "Forms", "*.goform.xml")
            Else
                alldocs = Directory.GetFiles(argPath, "*.goform.xml")
            End If

            Dim tmpds As DataSet

            For Each doc In alldocs
                tmpds = New DataSet
                tmpds.ReadXml(doc, XmlReadMode.ReadSchema)
                Dim tmpform As New objForm
                tmpform.ID = tmpds.Tables("info").Rows(0)("id")

                ' The writers here add no officeprocess or workflowid column, so these are read
                ' only when present; a DBNull value keeps the empty-string default.
                If DataTableColumnExists(tmpds.Tables("info"), "officeprocess") Then
                    System.Diagnostics.Debug.WriteLine(tmpds.Tables("info").Rows(0)("officeprocess"))
                    If Not IsDBNull(tmpds.Tables("info").Rows(0)("officeprocess")) Then
                        tmpform.OfficeProcess = tmpds.Tables("info").Rows(0)("officeprocess")
                    End If
                End If

                If DataTableColumnExists(tmpds.Tables("info"), "workflowid") Then
                    System.Diagnostics.Debug.WriteLine(tmpds.Tables("info").Rows(0)("workflowid"))
                    If Not IsDBNull(tmpds.Tables("info").Rows(0)("workflowid")) Then
                        tmpform.WorkflowID = tmpds.Tables("info").Rows(0)("workflowid")
                    End If
                End If


                ' Name has no DBNull check, so a null name throws and the whole call returns an
                ' empty list.
                tmpform.Name = tmpds.Tables("info").Rows(0)("name")
                tmpform.GoForm.PartitionKey = g_GoProject.GoProjectID
                tmpform.GoForm.RowKey = tmpform.ID
                If Not IsDBNull(tmpds.Tables("info").Rows(0)("description")) Then
                    tmpform.GoForm.FormDescription = tmpds.Tables("info").Rows(0)("description")
                Else
                    tmpform.GoForm.FormDescription = ""
                End If
                tmpform.GoForm.FormName = tmpform.Name

                ' Round-trips only the first table through a temp file written without schema, so
                ' FormDefinition holds the definition without the info table or schema.
                tmpds.Tables(0).WriteXml(CheckforSlash(g_RootData) & "_temp\tmpform.xml")
                tmpds = Nothing
                tmpds = New DataSet
                tmpds.ReadXml(CheckforSlash(g_RootData) & "_temp\tmpform.xml")
                tmpform.GoForm.FormDefinition = tmpds.GetXml
                allforms.Add(tmpform)
                ' The same temp path is reused for every file and removed after each one.
                DeleteFile2(CheckforSlash(g_RootData) & "_temp\tmpform.xml")


            Next

            tmpds = Nothing
            Return allforms

        Catch ex As Exception
            ' Any failure discards forms already read and returns an empty list rather than a
            ' partial one.
            Return New List(Of objForm)
        End Try

    End Function


    ''' <summary>
    ''' Holds one form's id, name, office process and workflow id, each defaulting to "", plus its
    ''' GoPFormEntity.
    ''' </summary>
    Friend Class objForm
        Private m_ID As String = ""
        Private m_Name As String = ""
        Private m_GoForm As New GalveRio.GoPFormEntity
        Private m_OfficeProcess As String = ""
        Private m_WorkflowID As String = ""
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Read-only reference, but callers still set the entity's fields through it, as
        ''' GetListofForms does.
        ''' </summary>
        Friend ReadOnly Property GoForm() As GalveRio.GoPFormEntity
            Get
                Return m_GoForm
            End Get
        End Property

        Friend Property ID() As String
            Get
                Return m_ID
            End Get
            Set(ByVal value As String)
                m_ID = value
            End Set
        End Property
        Friend Property OfficeProcess() As String
            Get
                Return m_OfficeProcess
            End Get
            Set(ByVal value As String)
                m_OfficeProcess = value
            End Set
        End Property
        Friend Property WorkflowID() As String
            Get
                Return m_WorkflowID
            End Get
            Set(ByVal value As String)
                m_WorkflowID = value
            End Set
        End Property
        Friend Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property
    End Class
End Class
