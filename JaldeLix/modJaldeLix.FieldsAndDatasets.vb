' Gathers table column information and shapes it into DataSets for map layers, and maintains the
' muid_g key of a layer table. The CreateFieldsList functions read a table's columns over ODBC and
' encode the accepted ones as "name^type^maxlength" strings. The BuildGseXMLDataset functions turn
' such strings into a GsLayer table, with fixed geometry and extent columns, plus a Settings
' table. CheckMUIDG edits a table in the database named by g_DB through the private RunUpdate
' helper, which uses the connection string g_CS, as do the settings lookups. Most routines catch
' their own errors and return an empty list, "" or Nothing instead of throwing.
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports GMap.NET
Imports ExifLib
Imports System.Text.RegularExpressions
Imports GMap.NET.WindowsForms
Imports GMap.NET.MapProviders

Imports System.Data.SqlClient
Imports System.Web
Imports System.Windows.Forms
Imports System.Data.Services.Client
Imports System.Net.Mime.MediaTypeNames
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports System.Xml.XPath
Imports System.Data.Services.Client.DataServiceContext
Imports GMap.NET.WindowsForms.Markers

Partial Module modJaldeLix

#Region "Global Variables"

#End Region

#Region "Special Label expansions"

    ''' <summary>
    ''' Lists the columns of argTable that IsMapLayerColumn accepts, each as
    ''' "name^TypeName^MaxLength" (e.g. "Owner^String^40"), using the connection string GsGO_CS
    ''' builds with True. Any failure yields an empty list rather than an exception, so a caller
    ''' cannot tell a missing table from one with no accepted columns.
    ''' </summary>
    Friend Function CreateFieldsListGIS1(ByVal argTable As String) As List(Of String)
        Dim fldList As New List(Of String)
        Try
            Dim dSet As DataSet = Nothing
            ' Only the column structure of this result is used, hence the gsid = -1 filter. The
            ' table name goes in without brackets, so argTable must already be a valid, possibly
            ' qualified, name.
            Dim SQL As String = "select * from " & argTable & " where gsid = -1"
            dSet = JaldeLix.GetODBCDataSetSchema(JaldeLix.GsGO_CS(True, "60"), SQL, argTable)
            For Each col As DataColumn In dSet.Tables(0).Columns
                If IsMapLayerColumn(col.Caption) = True Then
                    fldList.Add(col.Caption & "^" & col.DataType.Name & "^" & col.MaxLength.ToString)
                End If
            Next

            Return fldList
        Catch ex As Exception
            fldList.Clear()
            Return fldList
        End Try

    End Function

    ''' <summary>
    ''' Works like CreateFieldsListGIS1 but uses GsGO_CS built with False and stops scanning at
    ''' muid_g.
    ''' </summary>
    Friend Function CreateFieldsListWF(ByVal argTable As String) As List(Of String)
        Dim fldList As New List(Of String)
        Try
            Dim dSet As DataSet = Nothing
            Dim SQL As String = "select * from " & argTable & " where gsid = -1"
            dSet = JaldeLix.GetODBCDataSetSchema(JaldeLix.GsGO_CS(False, "60"), SQL, argTable)
            For Each col As DataColumn In dSet.Tables(0).Columns
                ' Scanning ends at the first muid_g column (case-insensitive), so it and every
                ' later column are left out even if IsMapLayerColumn accepts them. Both dataset
                ' builders add their own muid_g column, and Columns.Add throws on a second column
                ' of that name.
                If col.Caption.ToLower = "muid_g" Then Exit For
                If IsMapLayerColumn(col.Caption) = True Then
                    fldList.Add(col.Caption & "^" & col.DataType.Name & "^" & col.MaxLength.ToString)
                End If
            Next

            Return fldList
        Catch ex As Exception
            fldList.Clear()
            Return fldList
        End Try

    End Function

    ''' <summary>
    ''' The table name is bracketed and qualified with g_DB and dbo, and the query runs on g_CS. For
    ''' example, g_DB "Parcels" and argTable "Lots" give select * from Parcels.dbo.[Lots] where gsid
    ''' = -1.
    ''' </summary>
    Friend Function CreateFieldsList(ByVal argTable As String) As List(Of String)
        Dim fldList As New List(Of String)
        Try
            Dim dSet As DataSet = Nothing
            Dim SQL As String = "select * from " & g_DB & ".dbo.[" & argTable & "] where gsid = -1"
            dSet = JaldeLix.GetODBCDataSetSchema(JaldeLix.g_CS, SQL, argTable)
            For Each col As DataColumn In dSet.Tables(0).Columns
                If IsMapLayerColumn(col.Caption) = True Then
                    fldList.Add(col.Caption & "^" & col.DataType.Name & "^" & col.MaxLength.ToString)
                End If
            Next

            Return fldList
        Catch ex As Exception
            fldList.Clear()
            Return fldList
        End Try

    End Function

    ''' <summary>
    ''' Returns the whole first line of the usgs_projects_new resource that contains the project ID,
    ''' or "" when no line does. Matching is a case-insensitive substring test, so a short ID can
    ''' hit a longer project line first.
    ''' </summary>
    Friend Function FindUSGSProject(ByVal argProjectID As String) As String
        Dim aryLines() As String
        Dim aLine As String

        Dim aStr As String = argProjectID
        ' One known ID is rewritten to the spelling used in the resource before the search; all
        ' other IDs pass through unchanged.
        Select Case aStr
            Case "IL_HardinCo_2014"
                argProjectID = "IL_Hardin_2014"
            Case Else
        End Select

        aryLines = My.Resources.usgs_projects_new.Split(vbCrLf)
        For Each aLine In aryLines
            ' Trim removes spaces and any CR or LF the split leaves at the ends of a line, so each
            ' line compares on its text alone.
            aLine = aLine.Trim
            ' The hyphen-to-underscore form is tried first, then the raw ID: "IL-Hardin-2014"
            ' becomes "il_hardin_2014" and matches a line containing "IL_Hardin_2014". Both tests
            ' run on each line in turn, so the earliest matching line wins whichever form matched.
            If aLine.ToLower.Contains(argProjectID.Replace("-", "_").ToLower) Then
                Return aLine
            ElseIf aLine.ToLower.Contains(argProjectID.ToLower) Then
                Return aLine
            End If
        Next

        Return ""

    End Function

    ''' <summary>
    ''' Builds an empty two-table DataSet from "name^type" entries. GsLayer gets one column per
    ''' entry, followed by fixed key, point, extent, geometry and measure columns; Settings holds
    ''' per-layer configuration columns. Returns Nothing if any Add throws, for example when an
    ''' entry reuses a fixed name such as "minx", because Columns.Add rejects duplicate names
    ''' regardless of case.
    ''' </summary>
    Public Function BuildGseXMLDataset(ByVal flds() As String) As DataSet
        Dim dSet As DataSet
        Dim dt As DataTable
        Dim sName As String
        Dim vals() As String
        Dim lType As String

        Try
            dSet = New DataSet
            dt = dSet.Tables.Add("GsLayer")

            For Each sName In flds
                If sName <> "" Then
                    vals = sName.Split("^")
                    If vals.Length > 1 Then
                        lType = vals(1).ToLower
                        ' Only the literal tokens "(number)" and "(date)" map to Double and
                        ' DateTime here. Anything else, including "Double" or "DateTime" as
                        ' CreateFieldsList emits them, becomes a String column;
                        ' BuildGseXMLDataset2 recognizes those names.
                        Select Case lType
                            Case "(number)"
                                dt.Columns.Add(vals(0), Type.GetType("System.Double"))
                            Case "(date)"
                                dt.Columns.Add(vals(0), Type.GetType("System.DateTime"))
                            Case Else
                                dt.Columns.Add(vals(0), Type.GetType("System.String"))
                        End Select
                    Else
                        ' An entry without "^" is used whole as the column name and typed String.
                        dt.Columns.Add(sName, Type.GetType("System.String"))
                    End If
                End If
            Next

            ' The fixed columns are added after the entry columns, so the entry columns keep
            ' indexes 0 to n-1 in input order.
            dt.Columns.Add("muid_g", Type.GetType("System.String"))
            dt.Columns.Add("x1", Type.GetType("System.Double"))
            dt.Columns.Add("y1", Type.GetType("System.Double"))
            dt.Columns.Add("minx", Type.GetType("System.Double"))
            dt.Columns.Add("miny", Type.GetType("System.Double"))
            dt.Columns.Add("maxx", Type.GetType("System.Double"))
            dt.Columns.Add("maxy", Type.GetType("System.Double"))
            dt.Columns.Add("m_arc", Type.GetType("System.Object"))
            dt.Columns.Add("m_arctype", Type.GetType("System.String"))
            dt.Columns.Add("geometry", Type.GetType("System.String"))
            dt.Columns.Add("geometrytype", Type.GetType("System.String"))
            dt.Columns.Add("gslength", Type.GetType("System.Double"))
            dt.Columns.Add("gsarea", Type.GetType("System.Double"))
            dt.Columns.Add("FlagReview", Type.GetType("System.String"))

            ' dt is reused for the second table. Settings repeats names such as geometry and minx
            ' from GsLayer, which is allowed because column names only need to be unique within
            ' one table.
            dt = dSet.Tables.Add("Settings")
            dt.Columns.Add("SearchPrompt", Type.GetType("System.String"))
            dt.Columns.Add("Description", Type.GetType("System.String"))
            dt.Columns.Add("Projection", Type.GetType("System.String"))
            dt.Columns.Add("MinimumZoom", Type.GetType("System.Int32"))
            dt.Columns.Add("MaximumZoom", Type.GetType("System.Int32"))
            dt.Columns.Add("AllowClientExport", Type.GetType("System.Int32"))
            dt.Columns.Add("MaxDrawFeatures", Type.GetType("System.Int32"))

            dt.Columns.Add("sDate", GetType(Date))

            dt.Columns.Add("geometrytype", GetType(System.String))
            dt.Columns.Add("geometry", GetType(System.String))
            dt.Columns.Add("minx", GetType(System.Double))
            dt.Columns.Add("miny", GetType(System.Double))
            dt.Columns.Add("maxx", GetType(System.Double))
            dt.Columns.Add("maxy", GetType(System.Double))
            dt.Columns.Add("connectionstring", GetType(System.String))
            dt.Columns.Add("table", GetType(System.String))
            dt.Columns.Add("xsourcefield", GetType(System.String))
            dt.Columns.Add("ysourcefield", GetType(System.String))
            dt.Columns.Add("allowodbcedit", GetType(Integer))
            dt.Columns.Add("allowxmledit", GetType(Integer))

            dt.Columns.Add("relates", GetType(System.String))
            dt.Columns.Add("filter", GetType(System.String))

            dt.Columns.Add("group", GetType(System.String))
            dt.Columns.Add("workflowid", GetType(System.String))
            dt.Columns.Add("autopublish", GetType(Integer))

            Return dSet
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the text between the first and second "]" that follow the first "[", e.g.
    ''' "[container]blob.txt" gives "blob.txt". Without a "[" (or without a "]" after it), Split
    ''' yields too few parts, indexing part 1 throws, and the Catch returns argName unchanged.
    ''' </summary>
    Friend Function StripBlobName(ByVal argName As String) As String
        Dim aryNames() As String
        Try
            aryNames = argName.Split("[")
            If aryNames.Length > 0 Then
                aryNames = aryNames(1).Split("]")
                If aryNames.Length > 0 Then
                    Return aryNames(1)
                End If
            End If
            Return argName
        Catch ex As Exception
            Return argName
        End Try

    End Function

    ''' <summary>
    ''' Works like BuildGseXMLDataset but accepts the type names DataColumn.DataType.Name produces
    ''' plus several other spellings, and sizes string columns. It adds geocnt to GsLayer and leaves
    ''' autopublish out of Settings.
    ''' </summary>
    Friend Function BuildGseXMLDataset2(ByVal fldList As List(Of String)) As DataSet
        Dim dSet As DataSet
        Dim dt As DataTable
        Dim dCol As DataColumn
        Dim sName As String
        Dim vals() As String
        Dim lType As String

        Try
            dSet = New DataSet
            dt = dSet.Tables.Add("GsLayer")

            For Each sName In fldList
                If sName <> "" Then
                    vals = sName.Split("^")
                    If vals.Length > 1 Then
                        lType = vals(1).ToLower
                        ' Examples: "Area^Double^8" gives a Double column and "Id^Int32^4" an
                        ' Int32 column. Types that match no case, such as "Decimal" or "Boolean",
                        ' become String.
                        Select Case lType
                            Case "double", "(number)", "double precision decimal", "single precision decimal"
                                dt.Columns.Add(vals(0), Type.GetType("System.Double"))

                            Case "integer", "int32", "long integer (32-bit)", "small integer (16-bit)", "esri object identifier"
                                dt.Columns.Add(vals(0), Type.GetType("System.Int32"))

                            Case "datetime", "(date)", "date/time"
                                dt.Columns.Add(vals(0), Type.GetType("System.DateTime"))

                            Case "string", "(string)"
                                dCol = dt.Columns.Add(vals(0), Type.GetType("System.String"))
                                ' String columns get a MaxLength of at least 50: "Name^String^20"
                                ' gives 50 and "Name^String^120" gives 120. Val returns 0 for a
                                ' non-numeric size, which also gives 50. A string entry with only
                                ' two parts has no vals(2), so the index error reaches the Catch
                                ' and the whole call returns Nothing.
                                If Val(vals(2)) < 50.0 Then
                                    dCol.MaxLength = 50
                                Else
                                    dCol.MaxLength = CInt(vals(2))
                                End If

                            Case Else
                                dt.Columns.Add(vals(0), Type.GetType("System.String"))

                        End Select
                    Else
                        dt.Columns.Add(sName, Type.GetType("System.String"))
                    End If
                End If
            Next

            dt.Columns.Add("muid_g", Type.GetType("System.String"))
            dt.Columns.Add("x1", Type.GetType("System.Double"))
            dt.Columns.Add("y1", Type.GetType("System.Double"))
            dt.Columns.Add("minx", Type.GetType("System.Double"))
            dt.Columns.Add("miny", Type.GetType("System.Double"))
            dt.Columns.Add("maxx", Type.GetType("System.Double"))
            dt.Columns.Add("maxy", Type.GetType("System.Double"))
            dt.Columns.Add("m_arc", Type.GetType("System.Object"))
            dt.Columns.Add("m_arctype", Type.GetType("System.String"))
            dt.Columns.Add("geocnt", Type.GetType("System.Int32"))
            dt.Columns.Add("geometry", Type.GetType("System.String"))
            dt.Columns.Add("geometrytype", Type.GetType("System.String"))
            dt.Columns.Add("gslength", Type.GetType("System.Double"))
            dt.Columns.Add("gsarea", Type.GetType("System.Double"))
            dt.Columns.Add("FlagReview", Type.GetType("System.String"))

            dt = dSet.Tables.Add("Settings")
            dt.Columns.Add("SearchPrompt", Type.GetType("System.String"))
            dt.Columns.Add("Description", Type.GetType("System.String"))
            dt.Columns.Add("Projection", Type.GetType("System.String"))
            dt.Columns.Add("MinimumZoom", Type.GetType("System.Int32"))
            dt.Columns.Add("MaximumZoom", Type.GetType("System.Int32"))
            dt.Columns.Add("AllowClientExport", Type.GetType("System.Int32"))
            dt.Columns.Add("MaxDrawFeatures", Type.GetType("System.Int32"))

            dt.Columns.Add("sDate", GetType(Date))

            dt.Columns.Add("geometrytype", GetType(System.String))
            dt.Columns.Add("geometry", GetType(System.String))
            dt.Columns.Add("minx", GetType(System.Double))
            dt.Columns.Add("miny", GetType(System.Double))
            dt.Columns.Add("maxx", GetType(System.Double))
            dt.Columns.Add("maxy", GetType(System.Double))
            dt.Columns.Add("connectionstring", GetType(System.String))
            dt.Columns.Add("table", GetType(System.String))
            dt.Columns.Add("xsourcefield", GetType(System.String))
            dt.Columns.Add("ysourcefield", GetType(System.String))
            dt.Columns.Add("allowodbcedit", GetType(Integer))
            dt.Columns.Add("allowxmledit", GetType(Integer))

            dt.Columns.Add("relates", GetType(System.String))
            dt.Columns.Add("filter", GetType(System.String))

            dt.Columns.Add("group", GetType(System.String))
            dt.Columns.Add("workflowid", GetType(System.String))

            Return dSet
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Makes muid_g usable as a per-row key in g_DB.dbo.[argTable]. It drops a shape column, seeds
    ''' muid_g from wris_fid when that column exists, fills blank values, then splits duplicates.
    ''' The order matters: the fill step gives every blank row the same GUID, and only the final
    ''' pass makes those values distinct.
    ''' </summary>
    Friend Sub CheckMUIDG(ByVal argTable As String)
        Dim dSet As DataSet
        Dim aList As New List(Of String)
        Dim SQL As String
        Dim hasFid As Boolean = False
        Dim hasShape As Boolean = False
        Dim usSQL As String

        hasFid = False
        hasShape = False
        ' A single row is read only to learn the column names. If the query fails, dSet is Nothing
        ' and both flags stay False, so neither the drop nor the wris_fid copy runs.
        dSet = JaldeLix.GetODBCDataSet(g_CS, "select top 1 * from " & g_DB & ".dbo.[" & argTable & "]", argTable)
        If dSet IsNot Nothing Then
            hasFid = JaldeLix.DataTableColumnExists(dSet.Tables(0), "wris_fid")
            hasShape = JaldeLix.DataTableColumnExists(dSet.Tables(0), "shape")
        End If

        If hasShape = True Then
            'delete shape
            Dim wf As New clsWorkFlows
            wf.DropField(JaldeLix.g_CS, g_DB & ".dbo.[" & argTable & "]", "shape")
            wf = Nothing
        End If

        If hasFid = True Then
            ' Overwrites every row's muid_g with wris_fid, so rows that share a wris_fid become
            ' duplicates for the final pass to separate.
            usSQL = "update " & g_DB & ".dbo.[" & argTable & "] set muid_g = wris_fid"
            RunUpdate(usSQL)
        End If

        ' Each statement generates one GUID, so all rows holding '' receive the same value, and
        ' the NULL rows then share a second GUID.
        usSQL = "update " & g_DB & ".dbo.[" & argTable & "] set muid_g = '" & Guid.NewGuid.ToString & "' where muid_g = ''"
        RunUpdate(usSQL)
        usSQL = "update " & g_DB & ".dbo.[" & argTable & "] set muid_g = '" & Guid.NewGuid.ToString & "' where muid_g is null"
        RunUpdate(usSQL)

        ' Grouping finds values held by more than one row. After the fills no NULL remains, so
        ' count(muid_g) counts every row in each group.
        SQL = "select muid_g, count(muid_g) as cnt from " & g_DB & ".dbo.[" & argTable & "] group by muid_g"
        dSet = JaldeLix.GetODBCDataSet(g_CS, SQL, argTable)

        If dSet IsNot Nothing Then
            For Each dRow In dSet.Tables(0).Rows
                With dRow
                    If .Item("cnt") > 1 Then
                        aList.Add(dRow.Item("muid_g"))
                    End If
                End With
            Next
        End If

        ' For each duplicated value, the first row returned keeps it and each later row gets a
        ' fresh GUID, selected by its gsid. With no ORDER BY, which row keeps the value depends on
        ' the server. Example: three rows sharing value A leave one with A and two with different
        ' new GUIDs.
        For Each aStr As String In aList
            SQL = "select muid_g, gsid from " & g_DB & ".dbo.[" & argTable & "] where muid_g = '" & Replace(aStr, "'", "''") & "'"
            dSet = JaldeLix.GetODBCDataSet(g_CS, SQL, argTable)
            If dSet.Tables(0).Rows.Count > 1 Then
                Dim i As Integer = 0
                For Each dr In dSet.Tables(0).Rows
                    i += 1
                    If i > 1 Then
                        usSQL = "update " & g_DB & ".dbo.[" & argTable & "] set muid_g = '" & Guid.NewGuid.ToString & "' where gsid = '" & dr.Item("gsid") & "'"
                        RunUpdate(usSQL)
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Executes a non-query on its own connection for argCS. The affected-row count is discarded
    ''' and every failure is ignored, so callers get no signal of success.
    ''' </summary>
    Private Sub RunQuery(ByVal argCS As String, ByVal argSQL As String)
        Dim oCmd As OdbcCommand
        Dim iRet As Integer
        Dim dbConn1 As OdbcConnection = New OdbcConnection(argCS)

        Try
            dbConn1.Open()

            Try
                oCmd = New OdbcCommand(argSQL, dbConn1)
                iRet = oCmd.ExecuteNonQuery()
            Catch ex As Exception

            End Try

        Catch ex As Exception

        Finally
            dbConn1.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as RunQuery but always against g_CS, through an adapter's UpdateCommand.
    ''' Nothing is returned and errors are ignored, which lets CheckMUIDG carry on after a failed
    ''' statement.
    ''' </summary>
    Private Sub RunUpdate(ByVal argSQL As String)
        Dim dataAdapter As OdbcDataAdapter
        Dim sqlConnection1 As OdbcConnection
        Dim numRowsUpdated As Int32

        Try
            dataAdapter = New OdbcDataAdapter()
            sqlConnection1 = New OdbcConnection(g_CS)

            Try
                sqlConnection1.Open()

                dataAdapter.UpdateCommand = sqlConnection1.CreateCommand
                dataAdapter.UpdateCommand.CommandText = argSQL

                numRowsUpdated = dataAdapter.UpdateCommand.ExecuteNonQuery()

                sqlConnection1.Close()
                sqlConnection1.Dispose()

            Catch ex As Exception

            Finally
                ' A second Dispose after the one in the Try is harmless. This one also covers the
                ' path where Open or ExecuteNonQuery throws.
                sqlConnection1.Dispose()
            End Try

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Special main fields expansions"

    ''' <summary>
    ''' Drops every character whose Asc code is above 127. If the remainder parses as a date under
    ''' the current culture, it is rewritten in that culture's short date format; e.g. "5 March
    ''' 2014" becomes "3/5/2014" under en-US.
    ''' </summary>
    Friend Function CleanString(ByVal argString As String) As String
        Dim var As Char() = argString.ToArray
        Dim sList As New List(Of String)

        For Each Line As Char In var
            If Asc(Line) <= 127 Then sList.Add(Line)
        Next

        argString = ""
        For Each dStr As String In sList
            argString &= dStr
        Next

        If IsDate(argString) = True Then
            Dim dDate As Date = argString
            argString = Format(dDate, "Short date")
        End If

        Return argString

    End Function

#End Region

#Region "Conversions"

    ''' <summary>
    ''' Runs WordtoPDF.exe from a fixed folder under the user's Documents, with argFile as its whole
    ''' argument string, hidden, and blocks until it exits. If the executable is absent nothing
    ''' happens, and launch errors are ignored, so the caller must check for the output itself.
    ''' </summary>
    Friend Sub WordtoPDF(ByVal argFile As String)
        Dim exeApp As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Manager\Common\Printing\WordtoPDF.exe"

        If System.IO.File.Exists(exeApp) Then
            Try
                Dim p As New System.Diagnostics.Process()
                p.StartInfo.FileName = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\DalneRex Go\Manager\Common\Printing\WordtoPDF.exe"
                p.StartInfo.Arguments = argFile
                p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                p.Start()
                p.WaitForExit()
                p = Nothing

            Catch ex As Exception
            End Try
        End If

    End Sub

#End Region

#Region " String Constructs "

    Friend Sub GetFileName(ByVal fName As String, ByRef ReturnName As String, ByRef ReturnPath As String)
        Dim I As Integer

        Try
            ' Scans from the end for the last backslash or slash (the separator Mono's folder
            ' listings use). "C:\a\b.doc" gives name "b.doc" and path "C:\a\", with a trailing
            ' backslash ("/a/b.doc" gives "/a\"). With no separator, both ByRef outputs are left
            ' untouched.
            For I = Len(fName) To 1 Step -1
                If Mid(fName, I, 1) = "\" Or Mid(fName, I, 1) = "/" Then
                    ReturnName = Mid(fName, I + 1)
                    ReturnPath = fName.Substring(0, I - 1) & "\"
                    Exit For
                End If
            Next I
        Catch ex As Exception
            ' Errors only reach debug output, and both ByRef outputs keep whatever they held
            ' before.
            Debug.WriteLine(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Guarantees a trailing backslash: "C:\data" becomes "C:\data\", and "C:\data\" is returned as
    ''' is. A path ending in "/" still gets a "\" appended.
    ''' </summary>
    Friend Function CheckforSlash(ByVal argPath As String) As String
        On Error Resume Next
        If argPath.EndsWith("\") = True Then
            Return argPath
        Else
            argPath &= "\"
            Return argPath
        End If
    End Function
#End Region

#Region " OLE based database functions "

    ''' <summary>
    ''' Compares each column's Caption, which equals ColumnName unless set otherwise, without regard
    ''' to case. A Nothing table throws into the Catch and yields False.
    ''' </summary>
    Friend Function DataTableColumnExists(ByVal argDT As DataTable, ByVal argColumnName As String) As Boolean

        Try
            For Each col As DataColumn In argDT.Columns
                If col.Caption.ToLower = argColumnName.ToLower Then
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

#Region " SQL Server based functions "


    ''' <summary>
    ''' Reads one value from gsgosettings.dbo.am_settings by setting_name, doubling any embedded
    ''' apostrophes. Returns the trimmed setting_value of the first matching row, or "" when no row
    ''' matches or the query fails.
    ''' </summary>
    Friend Function CheckSetting(ByVal argSetting As String) As String
        Dim dSet As DataSet

        dSet = JaldeLix.GetODBCDataSet(g_CS, "Select * from gsgosettings.dbo.am_settings where setting_name = '" & Replace(argSetting, "'", "''") & "'", "settings")
        ' A Nothing result is treated as missing storage: the settings database and table are
        ' created and the query repeated. A first call on a fresh server therefore returns ""
        ' instead of failing.
        If dSet Is Nothing Then
            Dim wf As New clsWorkFlows
            Call wf.CreateGsGOSettingsDatabase()
            Call wf.CreateAMSettingsTable()
        End If

        dSet = JaldeLix.GetODBCDataSet(g_CS, "Select * from gsgosettings.dbo.am_settings where setting_name = '" & Replace(argSetting, "'", "''") & "'", "settings")
        If dSet IsNot Nothing Then
            If dSet.Tables(0).Rows.Count <> 0 Then
                Return dSet.Tables(0).Rows(0).Item("setting_value").ToString.Trim
            Else
                Return ""
            End If
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' The key is the current database name plus ".webid", so g_DB "Parcels" reads the setting
    ''' "Parcels.webid". Unlike CheckSetting, this never creates the settings storage, and the value
    ''' is returned untrimmed.
    ''' </summary>
    Friend Function GetWebID() As String
        Dim dSet As DataSet

        dSet = JaldeLix.GetODBCDataSet(g_CS, "Select * from gsgosettings.dbo.am_settings where setting_name = '" & Replace(g_DB, "'", "''") & ".webid'", "settings")
        If dSet IsNot Nothing Then
            If dSet.Tables(0).Rows.Count <> 0 Then
                Return CStr(dSet.Tables(0).Rows(0).Item("setting_value"))
            Else
                Return ""
            End If
        Else
            Return ""
        End If

    End Function

#End Region

#Region "ODBC Delete"

    ''' <summary>
    ''' Deletes argFile if it exists. Any failure, such as a locked file, is ignored, so the file
    ''' may still exist afterwards.
    ''' </summary>
    Friend Sub DeleteFile2(ByVal argFile As String)
        Try
            If File.Exists(argFile) = True Then File.Delete(argFile)
        Catch ex As Exception

        End Try
    End Sub

#End Region


End Module
