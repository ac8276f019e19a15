' Publishes map files to blob storage from the form's background worker by walking two lists of
' "folder|path" entries and passing each file to g_Blob.UploadTo with the entry's folder. In the
' first list, ".gse" files are uploaded as they are. Layer XML files whose settings name a
' database connection are first rebuilt into a "_Temp" folder through WriteODBCtoXML. In the
' second list, each ".search.xml" definition refreshes the layers it names, and BuildGsGoSearch
' then rebuilds the search index that gets uploaded. Both loops borrow the global g_AllowODBCEdit
' and g_AllowXMLEdit flags for each layer and then restore them.
Imports System.IO

Partial Public Class frmAutoPublish
    Inherits System.Windows.Forms.Form

    Private Sub m_PubWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_PubWorker.DoWork

        Try

            Dim thisFile As String
            Dim strArray() As String
            Dim cont As String

            ' Rebuilt layers are written under the root data folder in a "_Temp" subfolder;
            ' CheckforSlash is applied to the root first so "_Temp" joins it as a child name.
            Dim tmpPath As String = modJaldeLix.CheckforSlash(modJaldeLix.g_RootData) & "_Temp"
            Dim tmpFolder As String
            Dim tmpMainfile As String
            Dim tmpFilename As String
            ' The global edit flags are captured once, before any layer changes them, so each
            ' layer's settings can set them and then put back the values the run started with.
            Dim saveAllowXML As Boolean = modJaldeLix.g_AllowXMLEdit
            Dim saveAllowODBC As Boolean = modJaldeLix.g_AllowODBCEdit

            ' Each entry is "folder|path". For example, "layers|C:\maps\roads.xml" gives the
            ' upload folder "layers" and the local file "C:\maps\roads.xml".
            For Each cont In m_PubList
                strArray = cont.Split(New Char() {"|"c})
                tmpFolder = strArray(0)
                thisFile = strArray(1)
                ' The later code uses tmpFilename as the output name inside the temp folder, and
                ' tmpMainfile as the prefix that layer names from a search definition are appended
                ' to.
                modJaldeLix.GetFileName(thisFile, tmpFilename, tmpMainfile)
                ' The test is case-insensitive and covers the whole entry. Any entry ending in
                ' "search.xml" is skipped by this loop, so the ".rdsearch.xml" branch below never
                ' runs for these entries.
                If cont.ToLower.EndsWith("search.xml") Then
                Else
                    ' In this loop a pending cancel skips the rest of the entries without
                    ' returning. The second loop then sees the same flag and stops at its first
                    ' entry.
                    If m_PubWorker.CancellationPending = False Then
                        ' Script files are uploaded unchanged. A path that no longer exists is
                        ' skipped without an error.
                        If thisFile.ToLower.EndsWith(".gse") Then
                            If File.Exists(thisFile) Then
                                modJaldeLix.g_Blob.UploadTo(tmpFolder, thisFile, "", "")
                            End If
                        ElseIf thisFile.ToLower.EndsWith(".rdsearch.xml") Then
                            If File.Exists(thisFile) Then
                                modJaldeLix.g_Blob.UploadTo(tmpFolder, thisFile, "", "")
                            End If
                        Else

                            ' Every other entry is read as a layer dataset with an embedded
                            ' schema. Tables(0) holds the features and Tables(1) the layer
                            ' settings, and only row 0 of the settings is read. A file with a
                            ' single table is neither rebuilt nor uploaded.
                            Dim tmpds As New DataSet
                            tmpds.ReadXml(thisFile, XmlReadMode.ReadSchema)
                            If tmpds.Tables.Count > 1 Then
                                Dim dt As DataTable = tmpds.Tables(1)
                                Dim mz As String = ""

                                Dim clmName As String
                                Dim clmSource As String
                                ' Only layers whose settings have a "connectionstring" column are
                                ' refreshed from a database. The stored value is decrypted with
                                ' g_EncKey. An empty result or a DBNull ends the whole DoWork run,
                                ' not just this layer, so the remaining entries and the second
                                ' list are not processed.
                                If modJaldeLix.DataTableColumnExists(dt, "connectionstring") Then
                                    If Not IsDBNull(dt.Rows(0).Item("connectionstring")) Then
                                        clmName = dt.Rows(0).Item("connectionstring")
                                        clmName = modJaldeLix.Decrypt(clmName, modJaldeLix.g_EncKey)
                                        If clmName = "" Then
                                            Exit Sub
                                        End If
                                    Else
                                        clmName = ""
                                        Exit Sub
                                    End If
                                    ' The "table", "xsourcefield" and "ysourcefield" settings are
                                    ' required in the same way, and a DBNull in any of them ends
                                    ' the run. These columns are read without an existence check,
                                    ' so if one is missing the outer Catch logs the error under
                                    ' "m_PubWorker_DoWork_2".
                                    If Not IsDBNull(dt.Rows(0).Item("table")) Then
                                        clmSource = dt.Rows(0).Item("table")
                                    Else
                                        clmSource = ""
                                        Exit Sub
                                    End If
                                    Dim xSource As String
                                    Dim ySource As String
                                    If Not IsDBNull(dt.Rows(0).Item("xsourcefield")) Then
                                        xSource = dt.Rows(0).Item("xsourcefield")
                                    Else
                                        xSource = ""
                                        Exit Sub
                                    End If
                                    If Not IsDBNull(dt.Rows(0).Item("ysourcefield")) Then
                                        ySource = dt.Rows(0).Item("ysourcefield")
                                    Else
                                        ySource = ""
                                        Exit Sub
                                    End If
                                    Dim filter As String = ""
                                    ' "filter" and "workflowid" are optional. A missing column or
                                    ' a DBNull leaves them as "".
                                    If modJaldeLix.DataTableColumnExists(dt, "filter") Then
                                        If Not IsDBNull(dt.Rows(0).Item("filter")) Then
                                            filter = dt.Rows(0).Item("filter")
                                        End If
                                    End If
                                    Dim workflowid As String = ""
                                    If modJaldeLix.DataTableColumnExists(dt, "workflowid") Then
                                        If Not IsDBNull(dt.Rows(0).Item("workflowid")) Then
                                            workflowid = dt.Rows(0).Item("workflowid")
                                        End If
                                    End If
                                    ' mz collects four settings, each followed by a comma. For
                                    ' example, minimum zoom 10, maximum zoom 18, max draw features
                                    ' 500 and group "Roads" give "10,18,500,Roads,".
                                    mz = mz & dt.Rows(0).Item("minimumzoom") & ","
                                    mz = mz & dt.Rows(0).Item("maximumzoom") & ","
                                    mz = mz & dt.Rows(0).Item("maxdrawfeatures") & ","
                                    mz = mz & dt.Rows(0).Item("group") & ","
                                    Dim relates As String = ""
                                    If Not IsDBNull(dt.Rows(0).Item("relates")) Then
                                        relates = dt.Rows(0).Item("relates")
                                    End If
                                    ' Both flags are forced to False first, so a layer that leaves
                                    ' either setting DBNull writes with that edit switched off,
                                    ' not with the previous layer's value.
                                    modJaldeLix.g_AllowODBCEdit = False
                                    modJaldeLix.g_AllowXMLEdit = False
                                    If Not IsDBNull(dt.Rows(0).Item("allowodbcedit")) Then
                                        modJaldeLix.g_AllowODBCEdit = CBool(dt.Rows(0).Item("allowodbcedit"))
                                    End If
                                    If Not IsDBNull(dt.Rows(0).Item("allowxmledit")) Then
                                        modJaldeLix.g_AllowXMLEdit = CBool(dt.Rows(0).Item("allowxmledit"))
                                    End If
                                    Dim layerLoadType As Integer = 1
                                    Select Case layerLoadType
                                        Case 1
                                            Dim Columns As String = ""
                                            dt = tmpds.Tables(0)
                                            ' Field specs are built from the feature table in
                                            ' column order and stop at the first column whose
                                            ' caption is "muid_g" in any case, so that column and
                                            ' every column after it are left out. For example,
                                            ' NAME (String), LEN (Double), MUID_G gives
                                            ' "NAME^(string),LEN^(number)".
                                            For Each clm As DataColumn In dt.Columns
                                                If clm.Caption.ToLower = "muid_g" Then
                                                    Exit For
                                                Else
                                                    ' Types are matched on the .NET type name: Double
                                                    ' and Int32 become number, DateTime becomes date,
                                                    ' and every other type becomes string.
                                                    Select Case clm.DataType.Name.ToLower
                                                        Case "double", "integer", "int32"
                                                            Columns = Columns & clm.Caption & "^(number),"
                                                        Case "date", "datetime"
                                                            Columns = Columns & clm.Caption & "^(date),"
                                                        Case Else
                                                            Columns = Columns & clm.Caption & "^(string),"
                                                    End Select
                                                End If
                                            Next
                                            ' Trimming the last comma keeps Split from producing
                                            ' an empty final spec. If MUID_G is the first column,
                                            ' Columns stays "" and Split returns a single empty
                                            ' element.
                                            Columns = Columns.TrimEnd(New Char() {","c})
                                            Dim strColumns() As String = Columns.Split(New Char() {","c})
                                            ' In VB, cval(1) declares two elements (0 and 1): the
                                            ' x source field, then the y source field.
                                            Dim cval(1) As String
                                            cval(0) = xSource
                                            cval(1) = ySource

                                            Dim keyArray As New List(Of String)
                                            ' The layer is rebuilt from the decrypted connection
                                            ' and table into the temp folder under its own file
                                            ' name, keyed on "MUID_G", with mz, relates, filter
                                            ' and workflowid passed through and an empty key list.
                                            modJaldeLix.WriteODBCtoXML(strColumns, clmName, clmSource, 1, "MUID_G", tmpPath & "\" & tmpFilename, cval, keyArray, mz, relates, filter, workflowid, 0)

                                            If File.Exists(tmpPath & "\" & tmpFilename) Then
                                                ' The rebuilt file is uploaded only if it exists and
                                                ' CheckLastUpdate returns True for it with
                                                ' g_MaxLastUpdated and g_MaxLastCount. Otherwise
                                                ' nothing is uploaded for this layer.
                                                If CheckLastUpdate(tmpPath & "\" & tmpFilename, g_MaxLastUpdated, g_MaxLastCount) = True Then
                                                    modJaldeLix.g_Blob.UploadTo(tmpFolder, tmpPath & "\" & tmpFilename, "", "")
                                                Else
                                                End If
                                            End If

                                    End Select
                                    ' Restoring here keeps the per-layer permissions from leaking
                                    ' into the next entry or into code that runs after the worker.
                                    modJaldeLix.g_AllowODBCEdit = saveAllowODBC
                                    modJaldeLix.g_AllowXMLEdit = saveAllowXML
                                End If
                            End If
                        End If
                    End If

                End If

            Next

            ' Entries use the same "folder|path" form as m_PubList. Unlike the first loop, a
            ' pending cancel here sets e.Cancel and returns at once.
            For Each cont In m_PubList2

                If m_PubWorker.CancellationPending = False Then
                    strArray = cont.Split(New Char() {"|"c})
                    tmpFolder = strArray(0)
                    thisFile = strArray(1)
                    modJaldeLix.GetFileName(thisFile, tmpFilename, tmpMainfile)

                    ' Search definitions are matched case-insensitively. Any other entry in this
                    ' list falls to the plain upload at the end.
                    If thisFile.ToLower.EndsWith(".search.xml") Then
                        ' Errors in one search definition are logged under "m_PubWorker_DoWork"
                        ' and the loop moves on to the next entry. Errors outside this block reach
                        ' the outer Catch and end the run.
                        Try
                            Dim searchDs As New DataSet
                            searchDs.ReadXml(thisFile, XmlReadMode.ReadSchema)

                            ' Each row of the definition's settings table names a layer in its
                            ' "layer" column. The same table is read again by BuildGsGoSearch.
                            Dim searchTable As DataTable = searchDs.Tables(1)
                            For Each rw As DataRow In searchTable.Rows
                                ' thisFile is reused for the layer path, tmpMainfile plus the
                                ' layer name. The definition itself is already loaded into
                                ' searchDs.
                                thisFile = tmpMainfile & rw.Item("layer")
                                If File.Exists(thisFile) Then
                                    Dim tmpds As New DataSet
                                    tmpds.ReadXml(thisFile, XmlReadMode.ReadSchema)
                                    If tmpds.Tables.Count > 1 Then
                                        Dim dt As DataTable = tmpds.Tables(1)
                                        Dim mz As String = ""

                                        Dim clmName As String
                                        Dim clmSource As String
                                        ' Each listed layer goes through the same settings checks
                                        ' as in the first loop, and a missing or empty required
                                        ' setting again ends the whole run. Rebuilt layers are
                                        ' written to the temp folder but are not uploaded from
                                        ' here.
                                        If modJaldeLix.DataTableColumnExists(dt, "connectionstring") Then
                                            If Not IsDBNull(dt.Rows(0).Item("connectionstring")) Then
                                                clmName = dt.Rows(0).Item("connectionstring")
                                                clmName = modJaldeLix.Decrypt(clmName, modJaldeLix.g_EncKey)
                                                If clmName = "" Then
                                                    Exit Sub
                                                End If
                                            Else
                                                clmName = ""
                                                Exit Sub
                                            End If
                                            If Not IsDBNull(dt.Rows(0).Item("table")) Then
                                                clmSource = dt.Rows(0).Item("table")
                                            Else
                                                clmSource = ""
                                                Exit Sub
                                            End If
                                            Dim xSource As String
                                            Dim ySource As String
                                            If Not IsDBNull(dt.Rows(0).Item("xsourcefield")) Then
                                                xSource = dt.Rows(0).Item("xsourcefield")
                                            Else
                                                xSource = ""
                                                Exit Sub
                                            End If
                                            If Not IsDBNull(dt.Rows(0).Item("ysourcefield")) Then
                                                ySource = dt.Rows(0).Item("ysourcefield")
                                            Else
                                                ySource = ""
                                                Exit Sub
                                            End If
                                            Dim filter As String = ""
                                            If modJaldeLix.DataTableColumnExists(dt, "filter") Then
                                                If Not IsDBNull(dt.Rows(0).Item("filter")) Then
                                                    filter = dt.Rows(0).Item("filter")
                                                End If
                                            End If
                                            Dim workflowid As String = ""
                                            If modJaldeLix.DataTableColumnExists(dt, "workflowid") Then
                                                If Not IsDBNull(dt.Rows(0).Item("workflowid")) Then
                                                    workflowid = dt.Rows(0).Item("workflowid")
                                                End If
                                            End If
                                            mz = mz & dt.Rows(0).Item("minimumzoom") & ","
                                            mz = mz & dt.Rows(0).Item("maximumzoom") & ","
                                            mz = mz & dt.Rows(0).Item("maxdrawfeatures") & ","
                                            mz = mz & dt.Rows(0).Item("group") & ","
                                            Dim relates As String = ""
                                            If Not IsDBNull(dt.Rows(0).Item("relates")) Then
                                                relates = dt.Rows(0).Item("relates")
                                            End If

                                            ' The per-layer flags are cleared and then set, as in
                                            ' the first loop, so one search layer's permissions do
                                            ' not carry over to the next.
                                            modJaldeLix.g_AllowODBCEdit = False
                                            modJaldeLix.g_AllowXMLEdit = False

                                            If Not IsDBNull(dt.Rows(0).Item("allowodbcedit")) Then
                                                modJaldeLix.g_AllowODBCEdit = CBool(dt.Rows(0).Item("allowodbcedit"))
                                            End If
                                            If Not IsDBNull(dt.Rows(0).Item("allowxmledit")) Then
                                                modJaldeLix.g_AllowXMLEdit = CBool(dt.Rows(0).Item("allowxmledit"))
                                            End If

                                            Dim layerLoadType As Integer = 1
                                            Select Case layerLoadType
                                                Case 1
                                                    Dim Columns As String = ""
                                                    dt = tmpds.Tables(0)
                                                    For Each clm As DataColumn In dt.Columns
                                                        If clm.Caption.ToLower = "muid_g" Then
                                                            Exit For
                                                        Else
                                                            Select Case clm.DataType.Name.ToLower
                                                                Case "double", "integer", "int32"
                                                                    Columns = Columns & clm.Caption & "^(number),"
                                                                Case "date", "datetime"
                                                                    Columns = Columns & clm.Caption & "^(date),"
                                                                Case Else
                                                                    Columns = Columns & clm.Caption & "^(string),"
                                                            End Select
                                                        End If
                                                    Next
                                                    Columns = Columns.TrimEnd(New Char() {","c})
                                                    Dim strColumns() As String = Columns.Split(New Char() {","c})
                                                    Dim cval(1) As String
                                                    cval(0) = xSource
                                                    cval(1) = ySource

                                                    Dim keyArray As New List(Of String)
                                                    Dim keepgoing As Boolean = False
                                                    If tmpds IsNot Nothing Then
                                                        modJaldeLix.WriteODBCtoXML(strColumns, clmName, clmSource, 1, "MUID_G", tmpPath & "\" & tmpFilename, cval, keyArray, mz, relates, filter, workflowid, 0)
                                                    End If

                                            End Select
                                            ' The saved flags are put back after each layer,
                                            ' before the next row of the definition is read.
                                            modJaldeLix.g_AllowODBCEdit = saveAllowODBC
                                            modJaldeLix.g_AllowXMLEdit = saveAllowXML

                                        End If
                                    End If

                                End If
                            Next
                            ' BuildGsGoSearch writes its result to m_File, which is uploaded.
                            BuildGsGoSearch(searchDs)

                            ' The index goes to the same upload folder as the search definition
                            ' entry.
                            g_Blob.UploadTo(tmpFolder, m_File, "", "")

                        Catch ex As System.Exception
                            AddGsGOErr("frmAutoPublish", "m_PubWorker_DoWork", ex.Message)
                        End Try
                    Else
                        ' Any other entry is uploaded unchanged if the file still exists.
                        If File.Exists(thisFile) Then
                            modJaldeLix.g_Blob.UploadTo(tmpFolder, thisFile, "", "")

                        End If
                    End If
                Else
                    ' Setting Cancel before returning lets RunWorkerCompleted see the run as
                    ' cancelled.
                    e.Cancel = True
                    Return
                End If
            Next
        Catch ex As System.Exception
            AddGsGOErr("frmAutoPublish", "m_PubWorker_DoWork_2", ex.Message)
        End Try
        ' Tells RunWorkerCompleted that Stop cancelled the run, so it leaves the timer off.
        e.Cancel = m_PubWorker.CancellationPending

    End Sub

    ''' <summary>
    ''' Rebuilds the search index in argDS. Tables(0) receives one row per feature and Tables(1)
    ''' lists one source layer per row. Each layer is read from g_RootWebIDPath\GeoSearchLayers,
    ''' rows without a latitude or a first-column value are dropped, the rest are sorted, and the
    ''' result is written to m_File with its schema.
    ''' </summary>
    Private Sub BuildGsGoSearch(argDS As DataSet)
        Try
            Dim outDS As DataSet
            Dim ds As DataSet
            Dim mainTable As DataTable = argDS.Tables(0)
            Dim settingTable As DataTable = argDS.Tables(1)

            Dim ok As Boolean = True
            ' The index rows in the caller's dataset are cleared first, so the rebuild starts
            ' empty rather than appending to entries loaded from the file.
            mainTable.Rows.Clear()
            Dim count As Integer = 0
            For Each row As DataRow In settingTable.Rows
                Dim description As String = ""
                Dim lblstring As String = ""
                Dim desc2string As String = ""
                Dim samedesc As Boolean = False
                Dim samelbl As Boolean = False
                Dim samedesc2 As Boolean = False
                Dim filetype As String = ""
                Dim searchfield As String = ""
                Dim file As String = ""

                ' Column 0 of a settings row is the layer file name, found relative to the
                ' GeoSearchLayers folder.
                file = row.Item(0)
                searchfield = row.Item("searchfield")
                ' "descfield" holds up to three field names separated by "|", and a trailing "^"
                ' marks a field whose value is prefixed with its bracketed name. For example,
                ' "NAME^|TYPE" with NAME "Main St" and TYPE "road" gives the description
                ' "[NAME]=MAIN ST|ROAD". Any field after the third is ignored.
                Dim desc() As String = row.Item("descfield").ToString.Split(New Char() {"|"c})
                description = desc(0).TrimEnd(New Char() {"^"c})
                If desc(0).EndsWith("^") Then
                    samedesc = True
                End If
                If desc.Length > 1 Then
                    lblstring = desc(1).TrimEnd(New Char() {"^"c})
                    If desc(1).EndsWith("^") Then
                        samelbl = True
                    End If
                End If
                If desc.Length > 2 Then
                    desc2string = desc(2).TrimEnd(New Char() {"^"c})
                    If desc(2).EndsWith("^") Then
                        samedesc2 = True
                    End If
                End If

                filetype = row.Item("type")

                ok = True
                ' A setting whose layer file is missing, or whose layer lacks the search field,
                ' adds no rows to the index.
                If System.IO.File.Exists(g_RootWebIDPath & "\GeoSearchLayers\" & file) Then
                    ds = New DataSet
                    ds.ReadXml(g_RootWebIDPath & "\GeoSearchLayers\" & file, XmlReadMode.ReadSchema)
                    If DataTableColumnExists(ds.Tables(0), searchfield) Then
                        ' If the description field is not in the layer, it is blanked, and only
                        ' the label and second description fields can add text.
                        If Not DataTableColumnExists(ds.Tables(0), description) Then

                            description = ""

                        End If
                        For Each row1 As DataRow In ds.Tables(0).Rows
                            Dim row2 As DataRow = mainTable.Rows.Add()
                            ' Search values are stored in upper case and trimmed. A DBNull becomes
                            ' "", and such rows are later dropped when the first column is
                            ' checked.
                            If Not IsDBNull(row1(searchfield)) Then
                                row2.Item("searchvalue") = row1(searchfield).ToString.ToUpper.Trim
                            Else
                                row2.Item("searchvalue") = ""
                            End If
                            If description <> "" Then
                                If Not IsDBNull(row1(description)) Then
                                    If samedesc Then
                                        row2.Item("description") = "[" & description.ToUpper & "]=" & row1(description).ToString.ToUpper

                                    Else
                                        row2.Item("description") = row1(description).ToString.ToUpper

                                    End If
                                Else
                                    row2.Item("description") = ""
                                End If
                            End If
                            ' The label is appended after a "|" separator, so the parts of a
                            ' description are joined in the order the "descfield" setting gives
                            ' them.
                            If lblstring <> "" Then
                                If Not IsDBNull(row1(lblstring)) Then
                                    If samelbl Then
                                        row2.Item("description") = row2.Item("description") & "|[" & lblstring.ToUpper & "]=" & row1(lblstring).ToString.ToUpper

                                    Else
                                        row2.Item("description") = row2.Item("description") & "|" & row1(lblstring).ToString.ToUpper

                                    End If
                                Else
                                End If
                            End If
                            ' The second description is appended the same way as the label, with
                            ' its own "^" setting deciding the bracketed prefix.
                            If desc2string <> "" Then
                                If Not IsDBNull(row1(desc2string)) Then
                                    If samedesc2 Then
                                        row2.Item("description") = row2.Item("description") & "|[" & desc2string.ToUpper & "]=" & row1(desc2string).ToString.ToUpper

                                    Else
                                        row2.Item("description") = row2.Item("description") & "|" & row1(desc2string).ToString.ToUpper

                                    End If
                                Else
                                End If
                            End If
                            ' The type is upper-cased. Latitude comes from the layer's "y1" column
                            ' and longitude from "x1".
                            row2.Item("type") = filetype.ToUpper
                            row2.Item("latitude") = row1("y1")
                            row2.Item("longitude") = row1("x1")
                            count = count + 1
                            ' AcceptChanges marks the new row as unchanged before the table is
                            ' copied and filtered below.
                            row2.AcceptChanges()
                        Next
                    Else
                        ok = False

                    End If
                Else
                    ok = False
                End If
            Next
            ' Copy duplicates both schema and rows. The copy's rows are then cleared, so only its
            ' structure is kept for the filtered rows.
            outDS = argDS.Copy
            ' Rows with latitude 0 are left out. The rest are sorted by search value and then by
            ' description, both ascending.
            Dim rows = argDS.Tables(0).Select("latitude <> 0", "searchvalue ASC, description ASC")
            outDS.Tables(0).Rows.Clear()
            For Each rw1 As DataRow In rows
                ' Rows whose first column is DBNull or blank after trimming are not copied to the
                ' output.
                If Not IsDBNull(rw1(0)) Then
                    If rw1(0).ToString.Trim <> "" Then
                        Dim rw2 = outDS.Tables(0).Rows.Add()
                        For Each clm As DataColumn In rw2.Table.Columns
                            ' Values are copied by column caption, which works because the output
                            ' table is a copy of the same schema.
                            rw2.Item(clm.Caption) = rw1(clm.Caption)
                        Next
                    Else

                    End If
                Else

                End If
            Next

            ' argDS is a ByVal parameter, so this assignment does not replace the caller's
            ' dataset. The index is written with its schema so that it can be read back with
            ' XmlReadMode.ReadSchema.
            argDS = outDS.Copy
            argDS.WriteXml(Me.m_File, XmlWriteMode.WriteSchema)
        Catch ex As System.Exception
            ' If any step fails, the error is logged and the index file is not written. The
            ' caller still uploads whatever GalveRio.search.xml is already on disk.
            AddGsGOErr("frmAutoPublish", "BuildGsGoSearch", ex.Message)

        End Try
    End Sub

End Class
