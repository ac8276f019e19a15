' Reads and writes per-field option and alias values in the gsgofieldoptions table over ODBC,
' checks a sample of a dataset's rows, lists the tables of an Access file, and imports a workflow
' template from a DataSet XML file. The field-option read and write take the map sync type and web
' ID from the user when g_IsManager is set and from the project otherwise, and they filter rows by
' web ID only for sync types "ma" and "ma2". The template import reads the workflow header from
' table 0, its fields from table 1 and optional layer rows from table 2, then loads forms from a
' sibling ".forms" file. While it writes layer files, the import overrides the global edit flags
' g_AllowXMLEdit and g_AllowODBCEdit and then restores them.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.Odbc
Partial Module modJaldeLix

    ''' <summary>
    ''' Matches a fixed list of geometry, bookkeeping and identifier column names, ignoring case
    ''' because the name is lowered first; a Nothing argument throws rather than returning False.
    ''' </summary>
    Friend Function IsFieldProtected(ByVal argField As String) As Boolean
        Select Case argField.ToLower
            Case "muid_g", "x1", "y1", "minx", "miny", "maxx", "maxy", "m_arc", "m_arctype", "geometrytype", "geometry", "gslength", "gsarea", _
                 "flagdelete", "flagreview", "gsid", "projectid", "gpsinfo", "lastupdated", "created", "formid", "deviceid", _
                 "reportdate", "flagprocess", "linkid", "flagactive", "xlong", "ylat", "recorddate"
                Return True
        End Select
        Return False
    End Function
    ''' <summary>
    ''' Adds or updates the option and alias for one field: if a matching row exists, its first row
    ''' is changed by gsid; otherwise a new row is inserted through a command builder. Errors are
    ''' logged and not rethrown, so the caller cannot tell whether the write happened.
    ''' </summary>
    Friend Sub UpdateODBCFieldOption2(ByVal CS As String, ByVal argField As String, ByVal argOption As String, ByVal argFldAlias As String)
        Try
            Dim argcs As String = CS
            Dim da As OdbcDataAdapter
            Dim sMapSyncType As String = ""
            Dim sWebID As String = ""

            If g_IsManager Then
                sMapSyncType = g_Blob.GoUser.MapSyncType.ToLower
                sWebID = g_Blob.GoUser.WebID()
            Else
                sMapSyncType = g_GoProject.MapSyncType.ToLower
                sWebID = g_GoProject.WebID
            End If


            ' In "ma"/"ma2" mode each web ID keeps its own rows; in other modes only the field
            ' name is matched, so a row that any web ID wrote can be picked.
            If sMapSyncType = "ma" Or sMapSyncType = "ma2" Then
                da = New OdbcDataAdapter("select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "' and webid = '" & Replace(sWebID, "'", "''") & "'", New OdbcConnection(CS))
            Else

                da = New OdbcDataAdapter("select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "'", New OdbcConnection(CS))
            End If
            If da Is Nothing = False Then ''We found the datasource
                Dim ds As New DataSet
                da.Fill(ds, "tmp")
                If ds.Tables(0).Rows.Count > 0 Then
                    Dim daU As New OdbcDataAdapter
                    Dim cnU As New OdbcConnection(CS)
                    Try
                        cnU.Open()
                        daU.UpdateCommand = cnU.CreateCommand
                        ' Option and alias are written by two separate statements against the
                        ' first matching row's gsid, which is added to the SQL without quotes; any
                        ' further rows with the same field name are left unchanged.
                        daU.UpdateCommand.CommandText = "update gsgofieldoptions set gsfieldoption = '" & Replace(argOption, "'", "''") & "' where gsid = " & ds.Tables(0).Rows(0)("gsid")
                        daU.UpdateCommand.ExecuteNonQuery()
                        daU.UpdateCommand = cnU.CreateCommand
                        daU.UpdateCommand.CommandText = "update gsgofieldoptions set gsfieldalias = '" & Replace(argFldAlias, "'", "''") & "' where gsid = " & ds.Tables(0).Rows(0)("gsid")
                        daU.UpdateCommand.ExecuteNonQuery()
                        cnU.Close()
                        cnU.Dispose()
                    Catch ex As Exception
                        AddGsGOErr("modGalveRio", "UpdateODBCFieldOption2_1", ex.Message)
                        Debug.WriteLine(ex.Message)
                    Finally
                        cnU.Dispose()
                    End Try
                Else ''No Existing data
                    ' The builder derives the insert command from the adapter's "select *" query,
                    ' and the bracket quotes it puts around column names make them safe to use as
                    ' identifiers.
                    Dim cb As New OdbcCommandBuilder(da)
                    cb.QuotePrefix = "["
                    cb.QuoteSuffix = "]"
                    Dim dt As DataTable = ds.Tables(0)
                    Dim dr As DataRow
                    If dt.Rows.Count = 0 Then
                        dr = dt.Rows.Add()
                    Else
                        dr = dt.Rows(0)
                    End If
                    dr.Item("gsfieldname") = argField
                    dr.Item("gsfieldoption") = argOption
                    dr.Item("gsfieldalias") = argFldAlias

                    ' Web ID is stored under the same condition that the select uses to filter on
                    ' it, so GetODBCFieldOption can find the row later in that mode.
                    If sMapSyncType = "ma" Or sMapSyncType = "ma2" Then
                        dr.Item("webid") = sWebID
                    End If

                    ' Update sends only the row added above, because the dataset was filled empty
                    ' in this branch.
                    da.Update(ds, "tmp")
                End If


            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "UpdateODBCFieldOption2_2", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the stored option, or an empty string when nothing is found or the value is null.
    ''' Both flags are reset first, so an exception leaves them False rather than holding the
    ''' caller's old values.
    ''' </summary>
    Friend Function GetODBCFieldOption(ByVal CS As String, ByVal argField As String, ByRef dsFound As Boolean, ByRef fldFound As Boolean) As String
        Dim sRtn As String = ""
        dsFound = False
        fldFound = False
        Try
            Dim ds As DataSet
            Dim sMapSyncType As String = ""
            Dim sWebID As String = ""

            If g_IsManager Then
                sMapSyncType = g_Blob.GoUser.MapSyncType.ToLower
                sWebID = g_Blob.GoUser.WebID()
            Else
                sMapSyncType = g_GoProject.MapSyncType.ToLower
                sWebID = g_GoProject.WebID
            End If


            If sMapSyncType = "ma" Or sMapSyncType = "ma2" Then
                ds = GetODBCDataSet(CS, "select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "' and webid = '" & Replace(sWebID, "'", "''") & "'", "tmp")
            Else
                ds = GetODBCDataSet(CS, "select * from gsgofieldoptions where gsfieldname = '" & Replace(argField, "'", "''") & "'", "tmp")
            End If
            ' dsFound is set whenever GetODBCDataSet returns a dataset, even one with no rows.
            If ds Is Nothing = False Then ''We found the datasource
                dsFound = True
                Dim dt As DataTable = ds.Tables(0)
                If dt.Rows.Count > 0 Then
                    fldFound = True
                    ' A null option still sets fldFound, so callers must use fldFound, not an
                    ' empty result, to tell "row exists" from "no row".
                    If IsDBNull(dt.Rows(0)("gsfieldoption")) = False Then sRtn = dt.Rows(0)("gsfieldoption")
                End If
            End If
        Catch ex As Exception
            AddGsGOErr("modGalveRio", "GetODBCFieldOption_1", ex.Message)
        End Try
        Return sRtn
    End Function
    ''' <summary>
    ''' Looks at up to the first 10 rows: it returns False when every sampled muid_g is distinct,
    ''' True when muid_g repeats but every linkid is distinct, and False otherwise. For example, 10
    ''' rows with 3 distinct muid_g and 10 distinct linkid return True; an empty table gives 0 = 0
    ''' and returns False.
    ''' </summary>
    Friend Function CheckIsDalneRexCloudHistory(ByVal argDS As DataSet) As Boolean
        If argDS Is Nothing Then Return False
        Dim liMax As Integer = argDS.Tables(0).Rows.Count
        Dim lstMuids As New List(Of String)
        Dim lstLinkids As New List(Of String)
        If liMax > 10 Then liMax = 10
        Dim i As Integer
        Dim iFound As Integer
        For i = 0 To liMax - 1
            iFound = lstMuids.IndexOf(argDS.Tables(0).Rows(i)("muid_g"))
            If iFound < 0 Then lstMuids.Add(argDS.Tables(0).Rows(i)("muid_g"))
            iFound = lstLinkids.IndexOf(argDS.Tables(0).Rows(i)("linkid").ToString)
            If iFound < 0 Then lstLinkids.Add(argDS.Tables(0).Rows(i)("linkid").ToString)
        Next
        If lstMuids.Count = liMax Then Return False
        If lstLinkids.Count = liMax Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Returns Jet's schema rows for the Access file, or Nothing if the open or the schema query
    ''' fails.
    ''' </summary>
    Friend Function GetListofMDBTables(ByVal argMDB As String) As DataTable
        Dim OleDbCon As New OleDb.OleDbConnection
        Try
            Dim dt As DataTable = Nothing
            ' GetSchema restrictions for "Tables" are catalog, schema, name and type; only the
            ' type slot (index 3) is filled here.
            Dim restrict(3) As String
            Dim mdbschema As DataTable
            OleDbCon.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & argMDB
            restrict(3) = "Table"
            OleDbCon.Open()

            mdbschema = OleDbCon.GetSchema("Tables", restrict)

            OleDbCon.Close()

            Return mdbschema
        Catch ex As Exception
            Return Nothing
        Finally
            OleDbCon.Dispose()
        End Try
    End Function
    Friend Sub AddWorkflowTemplateXML(ByVal argPath As String)
        Try
            Dim ds As New DataSet
            ' ReadSchema makes the column types come from the schema embedded in the file.
            ds.ReadXml(argPath, XmlReadMode.ReadSchema)
            Dim sWFName As String = ds.Tables(0).Rows(0)("wfname")
            Dim sWFDesc As String = ds.Tables(0).Rows(0)("wfdescription")
            Dim sWFSettings As String = ""
            Dim sFName As String
            Dim sPath As String
            If IsDBNull(ds.Tables(0).Rows(0)("wfsettings")) = False Then
                sWFSettings = ds.Tables(0).Rows(0)("wfsettings")
            Else
                ' A null wfsettings falls back to this comma list; only entries 4 to 7 are read
                ' below, and the whole string is also passed on as the layer settings.
                sWFSettings = "2,19,500,,True,True,,1"
            End If
            GetFileName(argPath, sPath, sFName)
            Dim clsWF As New clsWorkFlows
            ' The whole import, forms included, is skipped when a workflow of this name already
            ' exists.
            If clsWF.WorkflowExists("dsn=gsgocmcloud", sWFName) = False Then
                clsWF.UpdateWFTable(GsGO_CS(False, "60"), sWFName, sWFDesc, sWFName, sWFSettings, "lyrPoint", False, False, "")
                clsWF.CreateWorkFlow(GsGO_CS(False, "60"), sWFName, "lyrpoint")
                Dim sFLIST As String = ""
                ' Each row of table 1 gives a field name in column 0 plus two further values;
                ' projectid is not added as a field but still goes into the field list used for
                ' the views and layers.
                For Each dr As DataRow In ds.Tables(1).Rows
                    Select Case dr(0).ToString.ToLower
                        Case "projectid"

                        Case Else
                            clsWF.AddField(GsGO_CS(False, "60"), sWFName, dr(0), dr(1), dr(2))
                            clsWF.AddField(GsGO_CS(False, "60"), sWFName & "Inspection", dr(0), dr(1), dr(2))
                    End Select
                    ' The list keeps a trailing comma here; it is trimmed before the split when
                    ' the layer files are written.
                    sFLIST &= dr(0) & ","

                Next
                clsWF.CreateMapLayerView(GsGO_CS(False, "60"), sWFName, sFLIST)
                clsWF.CreateViews(GsGO_CS(False, "60"), sWFName, sFLIST, "Feature", "lyrPoint")
                clsWF.CreateViews(GsGO_CS(False, "60"), sWFName & "Inspection", sFLIST, "Inspection", "")
                Dim goDataRoot As String = g_RootData & "\GsGo\" & g_Blob.GoUser.GoUID & "\"
                Dim goRoot As String = ""
                Dim lstSExcl As New List(Of String)
                Dim searchFLD() As String = New String() {"xlong", "ylat"}

                Dim sBig As String = sWFSettings
                Dim lstSets As String() = sBig.Split(",")
                Dim liSetMode As Integer = 0
                Dim sFldTitles As String = ""
                ' The global flags are saved so they can be restored in the Finally block below.
                Dim oldEdit As Boolean = g_AllowXMLEdit
                Dim oldODBCEdit As Boolean = g_AllowODBCEdit
                g_AllowXMLEdit = True
                g_AllowODBCEdit = True
                Try
                    ' Entries that are missing or fail to convert stop the assignments here, and
                    ' the exception is swallowed, so the later values keep their defaults (True,
                    ' empty, 0). With the default string, both flags become True, the titles are
                    ' "" and the mode is 1.
                    g_AllowXMLEdit = lstSets(4)
                    g_AllowODBCEdit = lstSets(5)
                    sFldTitles = lstSets(6).Replace(";", ",")
                    liSetMode = lstSets(7)
                Catch ex As Exception

                End Try
                With g_GoProject
                    Try
                    ' The main layer is written to <data
                    ' root>\GsGo\<GoUID>\<project>\GeoSearchLayers\<workflow>.gse.xml.
                    goRoot = goDataRoot & .GoProjectID & "\GeoSearchLayers\" & sWFName & ".gse.xml"
                    WriteODBCtoXML(sFLIST.TrimEnd(",").Split(","), "dsn=gsgocmcloud", "lyr" & sWFName, 1, "MUID_G", goRoot, searchFLD, lstSExcl, sBig, sFldTitles, "", sWFName, liSetMode)
                    ' Each row of table 2 writes one more layer file named by column 0; edit = 1
                    ' turns ODBC editing on, and publish sets the mode for that file only.
                    If ds.Tables.Count > 2 Then ''instructions to add layers
                        For Each dr In ds.Tables(2).Rows
                            goRoot = goDataRoot & .GoProjectID & "\GeoSearchLayers\" & dr(0)
                            If dr("edit") = 1 Then
                                g_AllowODBCEdit = True
                            Else
                                g_AllowODBCEdit = False
                            End If
                            liSetMode = dr("publish")
                            WriteODBCtoXML(sFLIST.TrimEnd(",").Split(","), "dsn=gsgocmcloud", "lyr" & sWFName, 1, "MUID_G", goRoot, searchFLD, lstSExcl, sBig, sFldTitles, "", sWFName, liSetMode)
                        Next
                    End If
                    Finally
                    ' Restored even if writing a layer fails, so the overrides never outlive this
                    ' block.
                    g_AllowXMLEdit = oldEdit
                    g_AllowODBCEdit = oldODBCEdit
                    End Try
                    ' Forms are imported only when the project's form query returns a list.
                    Dim gpfs As List(Of JaldeLix.GalveRio.GoPFormEntity) = g_Blob.QueryGoPForms(g_GoProject.GoProjectID)
                    If gpfs Is Nothing = False Then
                        Dim dbGoL As New GoXMLHandler()
                        Dim xFormList As List(Of GoXMLHandler.objForm) = dbGoL.GetListofForms(argPath & ".forms")

                        For Each xForm As GoXMLHandler.objForm In xFormList

                            ' Any existing form with this ID under the user's web ID is deleted
                            ' and then re-added, so the import replaces it rather than merging.
                            Dim gpf As JaldeLix.GalveRio.GoFormEntity = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, xForm.ID)
                            If gpf Is Nothing = False Then
                                g_Blob.DeleteGoForm(gpf)
                            End If
                            If g_Blob.AddGoForm(g_Blob.GoUser.WebID, xForm.ID) = True Then
                                gpf = g_Blob.QueryGoForm(g_Blob.GoUser.WebID, xForm.ID)
                                If gpf Is Nothing = False Then
                                    gpf.FormName = xForm.Name
                                    gpf.FormDescription = xForm.GoForm.FormDescription
                                    gpf.FormDefinition = xForm.GoForm.FormDefinition
                                    ' Links the form to the workflow through the
                                    ' "<webid>.<workflow name>" ID.
                                    gpf.WorkflowID = g_Blob.GoUser.WebID() & "." & sWFName
                                    gpf.OfficeProcess = xForm.OfficeProcess
                                    gpf.InUse = 0

                                    ' The project link is rebuilt only after the form update
                                    ' succeeds; an old project-form record is deleted first.
                                    If g_Blob.UpdateGoForm(gpf) = True Then ''Add to project 
                                        Dim gpF2 As JaldeLix.GalveRio.GoPFormEntity = g_Blob.QueryGoPForm(g_GoProject.GoProjectID, xForm.ID)
                                        If gpF2 Is Nothing = False Then
                                            g_Blob.DeleteGoPForm(gpF2)
                                        End If
                                        gpF2 = New JaldeLix.GalveRio.GoPFormEntity(g_GoProject.GoProjectID, xForm.ID)
                                        With gpF2
                                            .FormDefinition = xForm.GoForm.FormDefinition
                                            .FormDescription = xForm.GoForm.FormDescription
                                            ' The project copy takes its name from
                                            ' xForm.GoForm.FormName, while the user-level form
                                            ' above uses xForm.Name.
                                            .FormName = xForm.GoForm.FormName
                                            .WorkflowID = gpf.WorkflowID
                                            .OfficeProcess = gpf.OfficeProcess
                                        End With
                                        ' AddGoPForm creates the record, and UpdateGoPForm then
                                        ' stores the values set on gpF2.
                                        g_Blob.AddGoPForm(g_GoProject.GoProjectID, xForm.ID)
                                        g_Blob.UpdateGoPForm(gpF2)

                                    End If
                                End If
                            End If
                        Next

                    End If


                End With
            End If
            clsWF = Nothing
        Catch ex As Exception
            ' Any failure is logged here; steps that already finished, such as tables, views or
            ' forms created, are not undone.
            AddGsGOErr("modGalveRio", "AddWorkflowTemplateXML_1", ex.Message)
        End Try
    End Sub
End Module
