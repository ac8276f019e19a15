' Loads a change list into g_ChangeList, lists ODBC tables or views, builds a workflow from a
' template file and its companion files, reads and upserts rows in gsgofieldoptions, reads values
' from a key/value text file, and exports a DataTable to CSV. AddWorkflowTemplate uses ReadINI to
' get the workflow name, description and settings, then drives clsWorkFlows, WriteODBCtoXML and
' the g_Blob form store in that order. The field-option reader and writer match the same rows: by
' field name alone, or by field name and web ID when the sync type is "ma" or "ma2". That sync
' type and web ID come from the user for managers and from the project for everyone else. Most
' methods log failures through AddGsGOErr instead of raising them; modGetOdbcCNSchema returns
' Nothing and ReadINI resumes past errors.
Imports ZalraDor.SYMO
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Text
Imports Newtonsoft.Json
Imports System.Xml
Imports System.IO
Imports System.Data.Odbc
Imports GMap.NET
Imports System.Security.Cryptography

Partial Module modJaldeLix

    'Added for MSGo Sync
    'Read Changelist and update g_ChangeList structure
    Friend Sub ReadChangeList()
        Dim strLine As String
        Dim astrLine As String()
        Dim astrField As String()
        Dim oElement As ChangeList
        Dim strPath, strFname As String
        Dim cPos As Integer
        ' The list is cleared first, so it stays empty when the file is absent. If a later step
        ' fails, the entries added before the failure are kept and the error is only logged.
        g_ChangeList.Clear()
        Try
            GetFileName(g_RootWebIDPath, strPath, strFname)
            If IO.File.Exists(strFname & "changelist.txt") Then
                ' The whole file is one comma-separated list of "report|feature" pairs. For
                ' example, "r1|f1,r2|f2" yields two entries, (r1,f1) and (r2,f2).
                strLine = IO.File.ReadAllText(strFname & "changelist.txt")
                astrLine = strLine.Split(",")
                For Each strLine In astrLine
                    astrField = strLine.Split("|")
                    ' An entry with no "|" is skipped, and any fields after the second are
                    ' ignored.
                    If astrField.Length > 1 Then
                        With oElement
                            .reportMUID_G = astrField(0)
                            .featureMUID_G = astrField(1)
                        End With
                        g_ChangeList.Add(oElement)
                    End If
                Next
            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "ReadChangeList", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Database is used directly as the ODBC connection string. getViews selects the "Views" schema
    ''' collection instead of "Tables".
    ''' </summary>
    Public Function modGetOdbcCNSchema(ByVal Database As String, ByVal argPWD As String, Optional ByVal getViews As Boolean = False) As DataTable
        Dim dt As DataTable

        Try
            Dim CN As String = ""
            CN = Database

            Dim str(3) As String
            Dim j As Integer

            Using coDB As OdbcConnection = New OdbcConnection(CN)
                coDB.Open()
                'Return DataTable containing schema information for the specified collection
                If getViews Then
                    dt = coDB.GetSchema("Views")
                Else
                    dt = coDB.GetSchema("Tables")
                End If

                Return dt
            End Using
        Catch ex As Exception
            ' The catch does not return a value, so a failed connection or schema query gives the
            ' caller Nothing.
            dt = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sets up a workflow from the template at argPath and its companion files argPath.table.txt
    ''' and argPath.forms. Any exception ends the setup, is logged and leaves the earlier
    ''' steps in place.
    ''' </summary>
    Friend Sub AddWorkflowTemplate(ByVal argPath As String)
        Try
            Dim strPath As String
            Dim strFname As String
            Dim strWFName, strWFDescription, strWFSettings As String
            Dim oWork As clsWorkFlows
            Dim strTblFields As String()
            Dim strReturn As String
            Dim strSearchFields As String()
            Dim strSearch As String
            Dim AllowXML, AllowODBC, dAllowXML, dAllowODBC As Boolean
            Dim ddsFound As String
            Dim strRPath As String

            Dim lstField As List(Of String)
            Dim strSLayers As String()
            Dim iMaxRsts As Integer
            Dim strXMLFile As String

            ' The template holds each key line followed by its value on the next line, which is
            ' the format ReadINI reads.
            strWFName = ReadINI(argPath, "[wfname]")
            strWFDescription = ReadINI(argPath, "[wfdescription]")
            strWFSettings = ReadINI(argPath, "[wfsettings]")
            GetFileName(argPath, strPath, strFname)
            oWork = New clsWorkFlows

            ' Everything below runs only for a workflow name that is not yet present, so running
            ' the same template again changes nothing.
            If Not oWork.WorkflowExists(GsGO_CS(False, "60"), strWFName) Then
                'Add a new workflow record
                oWork.UpdateWFTable(GsGO_CS(False, "60"), strWFName, strWFDescription, strWFName, strWFSettings, "lyrPoint", False, False, "")
                'Create a new Workflow table with default fields
                oWork.CreateWorkFlow(GsGO_CS(False, "60"), strWFName, "lyrpoint")
                'Read the table field list from a text file and add fields to the workflow table.
                strTblFields = IO.File.ReadAllLines(argPath + ".table.txt")
                ' strReturn collects the field names in file order, each followed by a comma. For
                ' lines "Status,text,50" and "Count,int,0" it becomes "Status,Count,", and the
                ' later views and the search layer are built from that list.
                strReturn = ""
                For Each strLine As String In strTblFields
                    strSearchFields = strLine.Split(",")
                    ' Each line must have at least three comma-separated parts. A shorter line
                    ' throws, which ends the whole setup after the steps already done.
                    oWork.AddField(GsGO_CS(False, "60"), strWFName, strSearchFields(0), strSearchFields(1), strSearchFields(2))
                    strReturn = strReturn & strSearchFields(0) + ","
                Next
                'Create a new Workflow Feature table with default fields
                oWork.CreateMapLayerView(GsGO_CS(False, "60"), strWFName, strReturn)

                'Create Views for viewing feature and inspection info
                oWork.CreateViews(GsGO_CS(False, "60"), strWFName, strReturn, "Feature", "lyrPoint")
                ' The inspection views use the workflow name plus "Inspection" and no layer name,
                ' while the feature views are tied to lyrPoint.
                oWork.CreateViews(GsGO_CS(False, "60"), strWFName + "Inspection", strReturn, "Inspection", "")
                'Create a geosearch layer and add it to the WorkFlow fields list
                strRPath = g_RootData + "\GsGo\" & g_Blob.GoUser.GoUID + "\"
                strXMLFile = ""
                ' The search layer keeps its coordinates in the xlong and ylat columns.
                strSLayers = New String() {"xlong", "ylat"}
                lstField = New List(Of String)
                ' strSearch receives the whole settings string. Positions 4 to 7 of that string,
                ' counting from zero, are read separately below.
                strSearch = strWFSettings
                strSearchFields = strWFSettings.Split(",")
                iMaxRsts = 0
                ddsFound = ""
                AllowXML = g_AllowXMLEdit
                AllowODBC = g_AllowODBCEdit
                ' The edit flags are set to True here, then overridden by the settings where
                ' present. The caller's values were saved just above and are put back after
                ' WriteODBCtoXML.
                g_AllowXMLEdit = True
                g_AllowODBCEdit = True
                ' Settings with fewer than eight fields stop at the first missing index. Flags
                ' already read keep their values; the rest keep True, "" or 0.
                Try
                    g_AllowXMLEdit = CBool(strSearchFields(4))
                    g_AllowODBCEdit = CBool(strSearchFields(5))
                    ' Semicolons in the settings field become commas, so a list can sit inside one
                    ' comma-separated field.
                    ddsFound = strSearchFields(6).Replace(";", ",")
                    iMaxRsts = CInt(strSearchFields(7))
                Catch ex As Exception

                End Try
                strXMLFile = strRPath & g_GoProject.GoProjectID & "\GeoSearchLayers\" & strWFName & ".gse.xml"
                ' The trailing comma is trimmed before splitting, so "Status,Count," gives exactly
                ' two names. Without the trim, the last name would be empty.
                WriteODBCtoXML(strReturn.TrimEnd(",").Split(","), "dsn=gsgocmcloud", "lyr" & strWFName, 1, "MUID_G", strXMLFile, strSLayers, lstField, strSearch, ddsFound, "", strWFName, iMaxRsts)
                g_AllowXMLEdit = AllowXML
                g_AllowODBCEdit = AllowODBC

                ' Forms are installed only when the project form query returns a list, even an
                ' empty one.
                Dim lstPF As List(Of GalveRio.GoPFormEntity) = g_Blob.QueryGoPForms(g_GoProject.GoProjectID)
                If lstPF IsNot Nothing Then

                    Dim ox As New GoXMLHandler
                    Dim oForms As List(Of GoXMLHandler.objForm) = ox.GetListofForms(argPath & ".forms")
                    Dim oForm As GalveRio.GoFormEntity
                    Dim oPForm As GalveRio.GoPFormEntity
                    For Each o As GoXMLHandler.objForm In oForms
                        oForm = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, o.ID)
                        ' Any existing user form with the same ID is removed first, so AddGoForm
                        ' starts from a fresh record.
                        If oForm IsNot Nothing Then g_Blob.DeleteGoForm(oForm)
                        If g_Blob.AddGoForm(g_Blob.GoUser.WebID, o.ID) Then
                            ' A form new to the user is read back after AddGoForm, so its name,
                            ' definition and workflow are copied as well.
                            If oForm Is Nothing Then oForm = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, o.ID)
                            If oForm IsNot Nothing Then
                                oForm.FormName = o.Name
                                oForm.FormDescription = o.GoForm.FormDescription
                                oForm.FormDefinition = o.GoForm.FormDefinition
                                ' The workflow ID is formed as "<WebID>.<workflow name>", and the
                                ' project form below copies that same value.
                                oForm.WorkflowID = g_Blob.GoUser.WebID & "." & strWFName
                                oForm.OfficeProcess = o.OfficeProcess
                                oForm.InUse = 0
                                If g_Blob.UpdateGoForm(oForm) Then
                                    'Check if the GoPForm already exists and replace it with the oForm
                                    oPForm = g_Blob.QueryGoPForm(g_GoProject.GoProjectID, o.ID)
                                    ' The project form is deleted and re-added rather than edited
                                    ' in place. It is then filled from the template's own form
                                    ' name, while the user form above takes the name from o.Name.
                                    If oPForm IsNot Nothing Then g_Blob.DeleteGoPForm(oPForm)
                                    oPForm = New GalveRio.GoPFormEntity(g_GoProject.GoProjectID, o.ID)
                                    With oPForm
                                        .FormDefinition = o.GoForm.FormDefinition
                                        .FormDescription = o.GoForm.FormDescription
                                        .FormName = o.GoForm.FormName
                                        .WorkflowID = oForm.WorkflowID
                                        .OfficeProcess = oForm.OfficeProcess
                                    End With
                                    ' AddGoPForm creates the record, and UpdateGoPForm then writes
                                    ' the definition, description, name, workflow and office
                                    ' process set on oPForm.
                                    g_Blob.AddGoPForm(g_GoProject.GoProjectID, o.ID)
                                    g_Blob.UpdateGoPForm(oPForm)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
            oWork = Nothing
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "AddWorkflowTemplate", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Update FIELD Option table
    ''' </summary>
    ''' <param name="CS">Connection String</param>
    ''' <param name="argField">Field to be updated</param>
    ''' <param name="argOption">Value of the Lookup field where data is selected from a querry or given by the user, default type is ""</param>
    Friend Sub UpdateODBCFieldOption(ByVal CS As String, ByVal argField As String, ByVal argOption As String)
        Try
            CS = CS
            Dim cSchema As DataTable
            Dim dataAdapter2 As OdbcDataAdapter
            Dim dataParameter2 As OdbcParameter
            Dim dataSet2 As DataSet
            Dim dataRow2 As DataRow
            Dim dataTable2 As DataTable
            Dim rv As Boolean
            Dim cmdBuild2 As OdbcCommandBuilder
            Dim commandBuild As OdbcCommandBuilder
            Dim strType As String = ""
            Dim strWeb As String = ""
            ' Managers use their own sync type and web ID, and other users take them from the
            ' current project. GetODBCFieldOption2 uses the same choice, so both methods match the
            ' same row.
            If g_IsManager Then
                strType = g_Blob.GoUser.MapSyncType.ToLower
                strWeb = g_Blob.GoUser.WebID
            Else
                strType = g_GoProject.MapSyncType.ToLower
                strWeb = g_GoProject.WebID
            End If

            If strType = "ma" Or strType = "ma2" Then
                ' For "ma" and "ma2", rows are kept per web ID, so the same field name can hold a
                ' separate option for each web ID.
                dataAdapter2 = New OdbcDataAdapter("select * from gsgofieldoptions where gsfieldname = ? and webid = ?", New OdbcConnection(CS))
                dataAdapter2.SelectCommand.Parameters.AddWithValue("@gsfieldname", If(argField, ""))
                dataAdapter2.SelectCommand.Parameters.AddWithValue("@webid", If(strWeb, ""))
            Else
                dataAdapter2 = New OdbcDataAdapter("select * from gsgofieldoptions where gsfieldname = ?", New OdbcConnection(CS))
                dataAdapter2.SelectCommand.Parameters.AddWithValue("@gsfieldname", If(argField, ""))
            End If
            If dataAdapter2 IsNot Nothing Then
                dataSet2 = New DataSet()
                dataAdapter2.Fill(dataSet2, "tmp")
                ' The command builder derives the INSERT or UPDATE from the select statement when
                ' Update is called. It needs the selected table to have a primary key to do so.
                cmdBuild2 = New OdbcCommandBuilder(dataAdapter2)
                cmdBuild2.QuotePrefix = "["
                cmdBuild2.QuoteSuffix = "]"   'As the same table can be present in multiple database connections
                dataTable2 = dataSet2.Tables(0)
                ' This is an upsert. If no row matches, a new one is added and Update inserts it;
                ' otherwise the first match is changed and Update writes it back. Any further
                ' matches are left alone.
                If dataTable2.Rows.Count = 0 Then
                    dataRow2 = dataTable2.Rows.Add()
                Else
                    dataRow2 = dataTable2.Rows(0)
                End If
                dataRow2("gsfieldname") = argField
                dataRow2("gsfieldoption") = argOption
                ' The web ID is written only in the per-web-ID modes, matching the filter used in
                ' the select.
                If strType = "ma" Or strType = "ma2" Then dataRow2("webid") = strWeb
                dataAdapter2.Update(dataSet2, "tmp")
            End If

        Catch ex As Exception
            AddGsGOErr("modGalveRio", "UpdateODBCFieldOption_1", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' The ByRef outputs are reset on entry. dsFound means the query returned a data set, fldFound
    ''' means a row matched, and fldAlias falls back to argField when there is no alias.
    ''' </summary>
    Friend Function GetODBCFieldOption2(ByVal CS As String, ByVal argField As String, ByRef dsFound As Boolean, ByRef fldFound As Boolean, ByRef fldAlias As String) As String
        GetODBCFieldOption2 = ""
        dsFound = False
        fldFound = False
        fldAlias = argField
        Try
            Dim ds As DataSet
            Dim dt As DataTable
            Dim Keyword As String = ""
            Dim strType As String = ""
            Dim strWeb As String = ""
            If g_IsManager Then
                strType = g_Blob.GoUser.MapSyncType.ToLower
                strWeb = g_Blob.GoUser.WebID
            Else
                strType = g_GoProject.MapSyncType.ToLower
                strWeb = g_GoProject.WebID
            End If
            If strType = "ma" Or strType = "ma2" Then
                ' Values are placed directly into the SQL text, with each single quote doubled.
                ' For example, O'Neil becomes 'O''Neil'.
                ds = GetODBCDataSet(CS, "select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "' and webid = '" & Replace(strWeb, "'", "''") & "'", "tmp")
            Else
                ds = GetODBCDataSet(CS, "select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "'", "tmp")
            End If
            If ds IsNot Nothing Then
                dsFound = True
                dt = ds.Tables(0)
                If dt.Rows.Count > 0 Then
                    fldFound = True
                    ' A missing row or a null option leaves the return value as "".
                    If Not IsDBNull(dt.Rows(0)("gsfieldoption")) Then GetODBCFieldOption2 = dt.Rows(0)("gsfieldoption")
                    If Not IsDBNull(dt.Rows(0)("gsfieldalias")) Then fldAlias = dt.Rows(0)("gsfieldalias")
                End If
            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "GetODBCFieldOption2_1", ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The match compares the entire line to argKey, ignoring case, and returns the line that
    ''' follows it. "[WFNAME]" matches "[wfname]", but " [wfname]" with a leading space does not.
    ''' </summary>
    Friend Function ReadINI(argFile As String, argKey As String) As String
        On Error Resume Next
        Dim value As String
        If Dir(argFile) <> "" Then 'argFile exist
            ' FileClose with no arguments closes every file opened with FileOpen, so file number 1
            ' is free to reuse here.
            FileClose()
            FileOpen(1, argFile, OpenMode.Input)
            If Err.Number <> 0 Then
                value = ""
                Return value
            End If
            ReadINI = ""
            ' Because On Error Resume Next is active, a read error does not stop the loop. A key
            ' that never appears leaves the result as "".
            While Not EOF(1)
                value = LineInput(1)
                If UCase(value) = UCase(argKey) Then
                    value = LineInput(1)
                    ReadINI = value
                    FileClose()
                    Exit Function
                End If
            End While
            FileClose()
        Else
            value = ""
            Return value
        End If

    End Function

    ''' <summary>
    ''' Writes argNm.csv, and argNm.csvt holding one type word per column. Any earlier copies are
    ''' deleted first, and no CSV is written if the old one cannot be removed.
    ''' </summary>
    Friend Sub ExportXMLtoCSV(argPath As String, argNm As String, argDT As DataTable, Optional includeWKT As Boolean = False, Optional ShowMsg As Boolean = True)
        Try
            'Code updated to export data to csv file instead of xml file
            Dim bExist As Boolean = False
            Dim val As String = ""
            Dim val2 As String

            bExist = IO.File.Exists(argPath & "\" & argNm & ".csv")
            DeleteFile2(argPath & "\" & argNm & ".csvt")
            If bExist Then
                DeleteFile2(argPath & "\" & argNm & ".csv")
                bExist = IO.File.Exists(argPath & "\" & argNm & ".csv")
            End If
            If Not bExist Then
                Dim sb As New System.Text.StringBuilder
                Dim rs As DataTable = argDT
                ' Columns are removed from the caller's table itself, so the caller loses q_geom,
                ' the bounds columns and others after the export. Each removal failure is ignored.
                If DataTableColumnExists(rs, "q_geom") Then
                    Try
                        rs.Columns.Remove("q_geom")
                    Catch ex As Exception

                    End Try
                End If
                If DataTableColumnExists(rs, "minx") Then
                    ' The first removal that fails stops this group, so columns later in the list
                    ' stay in the table.
                    Try
                        rs.Columns.Remove("minx")
                        rs.Columns.Remove("miny")
                        rs.Columns.Remove("maxx")
                        rs.Columns.Remove("maxy")
                        rs.Columns.Remove("geocnt")
                        rs.Columns.Remove("gslength")
                        rs.Columns.Remove("gsarea")
                        rs.Columns.Remove("FlagReview")
                    Catch ex As Exception

                    End Try
                End If
                ' When x1 and y1 exist, any longitude and latitude columns are dropped. x1 and y1
                ' are then exported under those names.
                If DataTableColumnExists(rs, "x1") And DataTableColumnExists(rs, "y1") Then
                    Try
                        rs.Columns.Remove("longitude")
                    Catch ex As Exception

                    End Try
                    Try
                        rs.Columns.Remove("latitude")
                    Catch ex As Exception

                    End Try
                End If
                For Each col As DataColumn In rs.Columns
                    ' Columns whose names start with m_arc, geometry or geolist are left out of
                    ' the header. The data loop below skips the same prefixes, so header and rows
                    ' line up.
                    If Not col.Caption.ToLower.StartsWith("m_arc") Then
                        If Not col.Caption.ToLower.StartsWith("geometry") Then
                            If Not col.Caption.ToLower.StartsWith("geolist") Then
                                If col.Caption.ToLower.StartsWith("x1") Then
                                    If Not DataTableColumnExists(rs, "longitude") Then
                                        val = "longitude,"
                                    End If
                                ElseIf col.Caption.ToLower.StartsWith("y1") Then
                                    If Not DataTableColumnExists(rs, "latitude") Then
                                        val = "latitude,"
                                    End If
                                Else
                                    val = col.Caption & ","
                                End If
                                Dim iType As Integer
                                ' Int32 maps to "integer", Double to "real" and every other type
                                ' to "string". For columns id (Int32), name (String) and x1
                                ' (Double), the .csvt reads "integer,string,real" and the header
                                ' reads "id,name,longitude".
                                Select Case col.DataType.Name.ToLower
                                    Case "int32", "integer"
                                        iType = 1
                                    Case Else
                                        iType = 0
                                End Select
                                If iType = 1 Then
                                    val2 += "integer" & ","
                                Else
                                    If col.DataType.Name.ToLower = "double" Then
                                        val2 += "real" & ","
                                    Else
                                        val2 += "string" & ","
                                    End If
                                End If

                                sb = sb.Append(val)
                            End If
                        End If
                    End If
                Next
                If includeWKT Then
                    val = "wkt,"
                    sb = sb.Append(val)
                    val2 += "string,"
                End If
                ' The last comma is turned into a line break, which ends the header. Each data row
                ' is ended the same way below.
                sb.Replace(",", vbCrLf, sb.Length - 1, 1)
                val2 = val2.TrimEnd(",")
                Try
                    IO.File.WriteAllText(argPath & "\" & argNm & ".csvt", val2)
                Catch ex As Exception

                End Try
                Dim intCount As Integer = 0
                For Each row As DataRow In rs.Rows
                    intCount += 1
                    For x As Integer = 0 To rs.Columns.Count - 1
                        val = ""
                        If Not rs.Columns(x).Caption.ToLower.StartsWith("m_arc") Then
                            If Not rs.Columns(x).Caption.ToLower.StartsWith("geometry") Then
                                If Not rs.Columns(x).Caption.ToLower.StartsWith("geolist") Then
                                    If rs.Columns(x).DataType IsNot GetType(System.Object) Then
                                        Select Case rs.Columns(x).DataType.Name.ToLower
                                            ' Null numbers are written as 0 and null dates as an
                                            ' empty field, while numbers are otherwise written
                                            ' without quotes.
                                            Case "int32", "double"
                                                If Not IsDBNull(row(x)) Then
                                                    val = row(x).ToString & ","
                                                    sb = sb.Append(val)
                                                Else
                                                    val = "0" & ","
                                                    sb = sb.Append(val)
                                                End If
                                            Case "datetime"
                                                If Not IsDBNull(row(x)) Then
                                                    val = row(x).ToString & ","
                                                    sb = sb.Append(val)
                                                Else
                                                    val = "" & ","
                                                    sb = sb.Append(val)
                                                End If
                                            Case Else
                                                If Not IsDBNull(row(x)) Then
                                                    ' Text values are quoted with inner quotes doubled,
                                                    ' as CSV requires. For example, say "hi" becomes
                                                    ' "say ""hi""".
                                                    val = """" & row(x).ToString.Replace("""", """""") & ""","
                                                    sb = sb.Append(val)
                                                Else
                                                    val = """"","
                                                    sb = sb.Append(val)
                                                End If
                                        End Select
                                    Else
                                        ' Columns typed as Object are always written as an empty
                                        ' quoted field.
                                        val = """"","
                                        sb = sb.Append(val)

                                    End If
                                End If
                            End If
                        End If
                    Next
                    If includeWKT Then
                        val2 = ""
                        Dim fByte As New clsToByteArray
                        Dim val3 As String = ""
                        ' The geometry type comes from geometrytype, then geom_type, and defaults
                        ' to point when neither column exists.
                        If DataTableColumnExists(rs, "geometrytype") Then
                            val3 = row("geometrytype").ToString
                        ElseIf DataTableColumnExists(rs, "geom_type") Then
                            val3 = row("geom_type").ToString
                        Else
                            val3 = "point"
                        End If
                        Select Case val3.ToString.ToLower
                            Case "point"
                                If DataTableColumnExists(rs, "geolist") Then
                                    val2 = row("geolist").ToString()
                                ElseIf DataTableColumnExists(rs, "x1") Then
                                    ' Coordinates use the invariant culture, so the decimal point
                                    ' is always ".". For example, x1 = -1.5 and y1 = 52.25 give
                                    ' "point (-1.5 52.25)".
                                    val2 = "point (" & Convert.ToString(row("x1"), System.Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(row("y1"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                                ElseIf DataTableColumnExists(rs, "xlong") Then
                                    val2 = "point (" & Convert.ToString(row("xlong"), System.Globalization.CultureInfo.InvariantCulture) & " " & Convert.ToString(row("ylat"), System.Globalization.CultureInfo.InvariantCulture) & ")"
                                End If
                            Case "polyline"
                                If DataTableColumnExists(rs, "geometry") Then
                                    val2 = row("geometry").ToString()
                                    ' Stored geometry is parsed into points with GetPNTF, then
                                    ' rebuilt as text with GetGeomList.
                                    Dim pnts As PNT2D() = GetPNTF(val2)
                                    val2 = GetGeomList("polyline", pnts)
                                ElseIf DataTableColumnExists(rs, "geolist") Then
                                    val2 = row("geolist").ToString()
                                Else
                                    val2 = ""
                                End If
                            Case "polygon"
                                If DataTableColumnExists(rs, "geometry") Then
                                    val2 = row("geometry").ToString()
                                    Dim pnts As PNT2D() = GetPNTF(val2)
                                    val2 = GetGeomList("polygon", pnts)
                                ElseIf DataTableColumnExists(rs, "geolist") Then
                                    val2 = row("geolist").ToString()
                                Else
                                    val2 = ""
                                End If
                        End Select
                        ' Geometry types other than point, polyline and polygon write an empty
                        ' quoted WKT field.
                        sb = sb.Append("""" & val2 & """,")
                    End If
                    sb.Replace(",", vbCrLf, sb.Length - 1, 1)
                Next
                If Not bExist Then
                    ' Encoding.ASCII turns any non-ASCII character into "?". A backslash in argNm
                    ' becomes "_" in the file name.
                    My.Computer.FileSystem.WriteAllText(argPath & "\" & argNm.Replace("\", "_") & ".csv", sb.ToString(), False, System.Text.Encoding.ASCII)
                    If ShowMsg Then

                    End If
                End If
            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "ExportXMLtoCSV", ex.Message)
        End Try
    End Sub

End Module
