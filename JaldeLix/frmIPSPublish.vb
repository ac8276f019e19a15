' Moves parcel data from an exported XML file into a SQL Server table, runs a stored procedure
' that fills export tables, and copies those tables into layer tables on a second connection.
' Button1 starts the chain on one BackgroundWorker with "parcel". Each stage returns its own name
' as the worker result, and RunWorkerCompleted then starts "procedure" and after that "publish",
' unless m_Stop is set. The worker and the UI thread share m_Log and m_Errors under SyncLock.
' Tables are created from DataSet columns, filled through OdbcDataAdapter inserts, and then get
' their geo column built on the server from the geolist text.
Imports System.Data.Odbc
Imports ZalraDor.clsGoShare
Imports ZalraDor.clsGeometry
Imports ZalraDor.modDeclares


Public Class frmIPSPublish

    ''' <summary>
    ''' The same worker runs every stage. The string passed to RunWorkerAsync picks the branch in
    ''' DoWork, and that string comes back as e.Result.
    ''' </summary>
    Private WithEvents m_publishXMLWorker As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Read at stage boundaries and at the start of each table in PublishIPSTables. It is not
    ''' checked inside a table's row loop, so setting it lets the current table finish.
    ''' </summary>
    Dim m_Stop As Boolean = False
    ''' <summary>
    ''' Appended to by every stage and by RunWorkerCompleted. Nothing in this form removes entries,
    ''' so it holds every error since the form opened.
    ''' </summary>
    Dim m_Errors As New List(Of Exception)
    Dim m_Log As New List(Of String)
    ''' <summary>
    ''' Holds the file name picked in cboXML. It is copied from the combo on the UI thread before
    ''' each RunWorkerAsync so the parcel stage can join it to g_ArcGISExportFolder without touching
    ''' the control.
    ''' </summary>
    Dim m_XML As String = ""
    ''' <summary>
    ''' This is a Windows Forms timer, so its Tick runs on the UI thread and can safely call
    ''' WriteLog, which writes TextBox1.
    ''' </summary>
    Private WithEvents m_logTimer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Builds the staging table for the parcel stage from the columns of argDS.Tables(0). Only pidn
    ''' and parcel_id get typed columns here; every other caption matches an empty Case or no Case
    ''' at all and is left out. The fixed geometry columns are then appended.
    ''' </summary>
    Private Sub CreateTableIPS(argDS As DataSet, argTable As String, Optional argFldFilter As String = "")
        Dim da As New OdbcDataAdapter
        Dim cmd As OdbcCommand


        Dim cn As New OdbcConnection(g_IPS)
        Dim tblName As String = argTable
        Try
            cn.Open()
            ' Both settings apply to this session, so the CREATE TABLE below runs under them.
            cmd = New OdbcCommand("SET ANSI_NULLS ON", cn)
            cmd.ExecuteNonQuery()
            cmd = New OdbcCommand("SET QUOTED_IDENTIFIER ON", cn)
            cmd.ExecuteNonQuery()
            Dim strFields As String

            Dim iLen As Integer

            Try

                strFields = "CREATE TABLE [" & tblName & "]("
                strFields = strFields + "[GsID] [int] IDENTITY(1,1) NOT NULL,"
                For Each col As DataColumn In argDS.Tables(0).Columns
                    ' A caption is skipped when either filter string contains it followed by a
                    ' comma, compared case-insensitively. Because the test is a substring match,
                    ' "parcel_id," in a filter also matches the caption "id".
                    If Not argFldFilter.ToLower.Contains(col.Caption.ToLower + ",") Then
                        If Not g_SQLiteFilterFields.ToLower.Contains(col.Caption.ToLower + ",") Then
                            Select Case col.Caption.ToLower
                                Case "geo", "geometry"
                                Case "geometrytype", "geolist", "gsid", "geom"
                                Case "xlong", "ylat", "geolist1", "xlong1", "ylat1", "wkt_geometry", "ogc_fid"
                                Case "pidn", "parcel_id"
                                    ' Maps by .NET type name. A string with MaxLength -1 (unset)
                                    ' or 300 becomes nvarchar(250), and one with MaxLength 40
                                    ' becomes nvarchar(40). Int16, Int32 and Int64 all become int.
                                    ' Any other type only writes to Debug and gets no column.
                                    Select Case col.DataType.Name.ToLower
                                        Case "string"
                                            If col.MaxLength < 0 Then
                                                iLen = 250
                                            ElseIf col.MaxLength > 250 Then
                                                iLen = 250
                                            Else
                                                iLen = col.MaxLength
                                            End If
                                            strFields = strFields & "[" & col.Caption & "] " & "[nvarchar](" & iLen & ")" & " NULL,"
                                        Case "integer", "int32", "int16", "int64"
                                            strFields = strFields & "[" & col.Caption & "] " & "[int]" & " NULL,"
                                        Case "double", "single", "decimal"
                                            strFields = strFields & "[" & col.Caption & "] " & "[float]" & " NULL,"
                                        Case "datetime", "date"
                                            strFields = strFields & "[" & col.Caption & "] " & "[datetime]" & " NULL,"
                                        Case Else
                                            Debug.WriteLine(col.DataType.Name)
                                    End Select

                            End Select

                        End If

                    End If
                Next
                ' A file that has parcel_id but no pidn still gets a pidn column, which the row
                ' loop in DoWork fills from parcel_id.
                If Not strFields.ToLower.Contains("[pidn]") Then
                    strFields = strFields & "[pidn] [nvarchar](50) NULL,"
                End If
                ' These columns are always added here, which is why the loop above excludes the
                ' same names.
                strFields = strFields & "[XLong] [float] NULL,"
                strFields = strFields & "[YLat] [float] NULL,"
                strFields = strFields & "[GeometryType] [nvarchar](50) NULL,"
                strFields = strFields & "[geo] [geometry] NULL,"
                strFields = strFields & "[geolist] [nvarchar](max) NULL,"

                strFields = strFields & "[GEOJSON] [nvarchar](max) NULL,"

                strFields = strFields & _
                        "CONSTRAINT [PK_" & tblName & "] PRIMARY KEY CLUSTERED"
                strFields = strFields & "("
                strFields = strFields & "[GsID] ASC"
                strFields = strFields & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
                strFields = strFields & ")"


                cmd = New OdbcCommand(strFields, cn)
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                ' A failed CREATE is recorded but does not set m_Stop. Only a failure to open the
                ' connection, in the outer Catch, stops the chain.
                SyncLock m_Errors
                    m_Errors.Add(ex)
                End SyncLock
            End Try

        Catch ex As Exception
            SyncLock m_Errors
                m_Errors.Add(ex)
            End SyncLock
            m_Stop = True
        End Try

    End Sub
    ''' <summary>
    ''' Runs on a worker thread, so no branch touches form controls; logging goes only through the
    ''' locked AddtoLog. e.Argument is compared late-bound as a string.
    ''' </summary>
    Private Sub m_publishXMLWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles m_publishXMLWorker.DoWork
        Dim pt As PNT2D

        If e.Argument = "publish" Then
            PublishIPSTables()

        ElseIf e.Argument = "procedure" Then
            Try
                Dim myCN As New System.Data.Odbc.OdbcConnection(g_IPS)
                Dim myCMD As New System.Data.Odbc.OdbcCommand
                Dim iEffectedRows As Integer

                ' CommandTimeout 0 lets the procedure run with no time limit. A failure records
                ' the error and sets m_Stop, so publish does not start.
                myCMD.CommandText = "CALLALOR_GSGOplus_fillExportTables"
                myCMD.CommandType = CommandType.StoredProcedure
                myCMD.Connection = myCN
                myCMD.CommandTimeout = 0
                myCN.Open()
                iEffectedRows = myCMD.ExecuteNonQuery
                myCN.Close()
                myCN.Dispose()
                myCN = Nothing
            Catch ex As Exception
                SyncLock m_Errors
                    m_Errors.Add(ex)
                End SyncLock
                m_Stop = True
            End Try

        ElseIf e.Argument = "parcel" Then
            Dim clo As New clsSQLTools
            Dim aXML As String = m_XML
            Dim aTable As String
            Dim myDS As DataSet
            ' The staging table is xmllayerParcel. Dropping it first lets each run recreate it
            ' from the current file's schema, and a drop error, such as the table not existing
            ' yet, is ignored.
            aTable = "xmllayer" & Replace("Parcel", " ", "")
            Try

                clo.DropTable(g_IPS, aTable)
            Catch ex As Exception

            End Try


            myDS = New DataSet
            ' ReadSchema takes the column types and MaxLength from the schema inside the XML.
            ' CreateTableIPS depends on those values, and only Tables(0) is used afterwards.
            myDS.ReadXml(CheckforSlash(g_ArcGISExportFolder) & aXML, XmlReadMode.ReadSchema)
            Dim idx As Integer = 0
            If myDS IsNot Nothing Then


                CreateTableIPS(myDS, aTable)
                Try
                    ' For a file with the columns parcel_id, geometry and owner, this builds
                    ' "select GsID,
                    ' [parcel_id],[pidn],[xlong],[ylat],[geometrytype],[geojson],[geolist] from
                    ' xmllayerParcel". Every name listed must exist as a column made by
                    ' CreateTableIPS.
                    Dim mySQL As String = "select GsID, "
                    For Each col As DataColumn In myDS.Tables(0).Columns
                        Select Case (col.Caption.ToLower)
                            Case "geometry", "geometrytype", "geo", "geom", "gsid", "_gslabel", "geolist1", "xlong1", "ylat1", "m_arc", "m_arctype"
                            Case "geolist", "ogc_fid"
                            Case "pidn", "parcel_id"
                                mySQL = mySQL & "[" & col.Caption & "],"
                        End Select
                    Next
                    If Not mySQL.ToLower.Contains("[pidn]") Then
                        mySQL = mySQL & "[pidn]" & ","
                    End If
                    mySQL = mySQL & "[xlong],[ylat],[geometrytype],[geojson],[geolist]" & ","


                    mySQL = mySQL.TrimEnd(",") & " from " & aTable
                    ' Filling from the new, empty table yields only the schema. Every row added
                    ' below is in the Added state, so the command builder's INSERT is the only
                    ' command Update needs.
                    Dim sda As New OdbcDataAdapter(mySQL, New OdbcConnection(g_IPS))
                    Dim ds As New DataSet
                    sda.Fill(ds, "import")
                    Dim cb As New OdbcCommandBuilder(sda)
                    ' Bracket quoting makes the generated INSERT use names like [pidn] and
                    ' [geojson].
                    cb.QuotePrefix = "["
                    cb.QuoteSuffix = "]"

                    Dim newLine As DataRow
                    Dim bFound As Boolean

                    For Each row As DataRow In myDS.Tables(0).Rows
                        idx = idx + 1
                        newLine = ds.Tables(0).Rows.Add()
                        For Each col As DataColumn In ds.Tables(0).Columns
                            Dim cs As String = col.Caption.ToLower
                            Select Case cs
                                ' GsID is left out because it is an identity column. The empty
                                ' xlong, ylat, geometrytype and geolist cases stop Case Else from
                                ' touching columns that the geojson branch writes.
                                Case "geom", "gsid", "_gslabel"
                                Case "xlong", "ylat", "geometrytype"
                                Case "xlong1", "ylat1", "geolist1"
                                Case "geolist"
                                Case "geojson"
                                    Dim geojson As String = ""
                                    Dim wkt As String = ""
                                    Dim gm As New clsToByteArray
                                    Try
                                        Dim pts() As PNT2D
                                        ' The source column geometry is read as WKT text. If it is
                                        ' missing, or if no points are parsed, the Catch below
                                        ' leaves geojson empty and geometrytype unset, but the row
                                        ' is still inserted.
                                        wkt = row("geometry")
                                        pts = GetPNTF(wkt)

                                        ' Closes the ring when the last point differs from the
                                        ' first. For example, (0,0),(1,0),(1,1) becomes
                                        ' (0,0),(1,0),(1,1),(0,0), because ReDim Preserve to the
                                        ' old length adds exactly one element.
                                        If pts(0).X <> pts(pts.Length - 1).X Or pts(0).Y <> pts(pts.Length - 1).Y Then
                                            ReDim Preserve pts(pts.Length)
                                            pts(pts.Length - 1).X = pts(0).X
                                            pts(pts.Length - 1).Y = pts(0).Y
                                        End If
                                        For Each pt In pts
                                            If pt.X = 0 Or pt.Y = 0 Then
                                            End If
                                        Next
                                        ' geolist is later fed to geometry::STGeomFromText on the
                                        ' server, so GetGeomList must produce text that SQL Server
                                        ' accepts as WKT.
                                        newLine.Item("geolist") = GetGeomList("polygon", pts)
                                        ' The centroid of the closed ring becomes xlong and ylat
                                        ' and is passed to the GeoJSON converter together with the
                                        ' unmodified WKT.
                                        pt = FindCentroid2(pts)
                                        geojson = MapSync.GeoLib.Convert.PolygonToJson(pt.X, pt.Y, wkt)
                                        newLine.Item("geometrytype") = "polygon"


                                    Catch ex As Exception

                                    End Try
                                    newLine.Item("xlong") = pt.X
                                    newLine.Item("ylat") = pt.Y

                                    newLine.Item("geojson") = geojson

                                ' Other target columns are copied as strings when the source row
                                ' has the same caption. A DBNull becomes an empty string rather
                                ' than NULL.
                                Case Else
                                    bFound = DataTableColumnExists(row.Table, col.Caption)
                                    If bFound Then
                                        If Not IsDBNull(row(col.Caption)) Then
                                            newLine.Item(col.Caption) = row(col.Caption).ToString
                                        Else
                                            newLine.Item(col.Caption) = ""
                                        End If
                                    End If
                            End Select
                        Next
                        ' Every parcel row needs a parcel_id column. Without one this throws, and
                        ' the outer Catch ends the import with no rows written, adds the error to
                        ' m_Errors and stops the chain.
                        newLine("pidn") = newLine("parcel_id").ToString


                    Next
                    Try
                        ' All parcel rows are inserted in one Update call, unlike the publish
                        ' stage, which sends them in batches of 1000.
                        sda.Update(ds, "import")
                        ' geo is computed on the server from the geolist text with SRID 4326 after
                        ' the upload. MakeValid runs only when that first update returns True.
                        ' A failed upload or geo update is added to m_Errors and stops the chain.
                        mySQL = "update " & aTable & " set geo = geometry::STGeomFromText(GEOLIST, 4326)"
                        If clo.UpdateODBCTable2(g_IPS, aTable, mySQL) Then
                            mySQL = "update " & aTable & " set geo = geo.MakeValid()"
                            clo.UpdateODBCTable2(g_IPS, aTable, mySQL)
                        Else
                            Throw New Exception("Geometry update failed: " & aTable)
                        End If
                    Catch ex As Exception
                        SyncLock m_Errors
                            m_Errors.Add(ex)
                        End SyncLock
                        m_Stop = True
                    End Try

                Catch ex As Exception
                    SyncLock m_Errors
                        m_Errors.Add(ex)
                    End SyncLock
                    m_Stop = True
                End Try
            End If
        End If

        ' Returning the argument is how RunWorkerCompleted knows which stage just finished.
        e.Result = e.Argument


    End Sub
    ''' <summary>
    ''' Raised on the UI thread that started the worker, so it can enable Button1 and read cboXML
    ''' directly.
    ''' </summary>
    Private Sub m_publishXMLWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles m_publishXMLWorker.RunWorkerCompleted
        AddtoLog("Process Complete...")
        ' m_Stop ends the chain between stages. It is set by the Stop checkbox, by a connection
        ' failure, by a failed parcel import or by a stage that threw (e.Error), and Button1
        ' resets it. The worker is no longer busy when this event fires, which is why
        ' RunWorkerAsync can be called again below.
        If e.Error IsNot Nothing Then
            m_Errors.Add(e.Error)
            m_Stop = True
        End If
        If m_Stop Then
            AddtoLog("Process Stopped...")
            WriteLog()
            Button1.Enabled = True
            Return
        End If

        ' Reached only when e.Error is Nothing. Reading e.Result after a DoWork exception would
        ' throw, and that case has already returned above.
        Select Case e.Result
            Case "parcel"
                AddtoLog("")
                AddtoLog("Running Procedure...")
                WriteLog()
                m_XML = cboXML.Text
                m_publishXMLWorker.RunWorkerAsync("procedure")
            Case "procedure"
                AddtoLog("")
                AddtoLog("Publishing...")
                WriteLog()
                m_XML = cboXML.Text
                m_publishXMLWorker.RunWorkerAsync("publish")
            Case "publish"
                ' Only the last stage re-enables Button1 on success, so a second chain cannot
                ' start while the worker is busy.
                Button1.Enabled = True
                AddtoLog("")
                AddtoLog("All Processes Complete... Export GPKG and Rename Snapshots")

        End Select
        WriteLog()


    End Sub

    ''' <summary>
    ''' Rebuilds the list each time it opens. It skips names ending in .qgis.xml and lists a file
    ''' only when the first row of its second table has geometrytype polygon. A file with fewer than
    ''' two tables or an empty second table throws here.
    ''' </summary>
    Private Sub cboXML_DropDown(sender As System.Object, e As System.EventArgs) Handles cboXML.DropDown
        Dim fld As String
        Dim [type] As String
        cboXML.Items.Clear()
        ' Get list of files
        For Each xml As String In IO.Directory.GetFiles(g_ArcGISExportFolder, "*.xml")

            ' The fld value filled in here is what gets listed and later joined to the export
            ' folder path by the parcel stage.
            GetFileName(xml, fld, [type])
            If xml.ToLower.EndsWith(".qgis.xml") Then Continue For

            Dim ds As New DataSet
            ds.ReadXml(xml, XmlReadMode.ReadSchema)
            If ds.Tables(1).Rows(0)("geometrytype").ToString.ToLower = "polygon" Then
                cboXML.Items.Add(fld)
            End If

            ds.Dispose()
            ds = Nothing
        Next

    End Sub

    Private Sub cboXML_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboXML.SelectedIndexChanged

    End Sub
    Private Sub AddtoLog(argS As String)
        ' Each entry is a local timestamp, a tab and the message. The worker adds entries while
        ' the timer's WriteLog reads the list, so both take its lock.
        SyncLock m_Log
            m_Log.Add(DateTime.Now.ToString & vbTab & argS)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Copies both lists under their locks, then builds the text outside the locks. The output is
    ''' the log lines, a blank line, and an "Errors:" section with each message only when errors
    ''' exist. Every shown caller runs on the UI thread.
    ''' </summary>
    Private Sub WriteLog()
        Dim strLog As String = ""
        Dim entries() As String
        SyncLock m_Log
            entries = m_Log.ToArray
        End SyncLock

        For Each str As String In entries
            strLog = strLog & str & vbNewLine
        Next
        strLog = strLog & vbNewLine
        Dim errors() As Exception
        SyncLock m_Errors
            errors = m_Errors.ToArray
        End SyncLock
        If errors.Length > 0 Then
            strLog = strLog & "Errors:" & vbNewLine
            For Each e As Exception In errors
                strLog = strLog & e.Message & vbNewLine
            Next
        End If
        TextBox1.Text = strLog
        Try
            ' Set on each refresh; any failure to set it is ignored.
            TextBox1.ScrollBars = ScrollBars.Vertical
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Does nothing without a selected file. Otherwise it disables Button1 until the chain ends,
    ''' clears CheckBox1 and m_Stop, starts the parcel stage, and then restarts the one-minute log
    ''' timer.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click


        If cboXML.Text = "" Then Exit Sub
        m_logTimer.Stop()
        Button1.Enabled = False
        SaveSetting("DalneRex GO", "AM Tools", "IPSSVR", txtSVR.Text)
        ' Unchecking raises CheckedChanged, which also writes m_Stop, but only if the box was
        ' checked. The next line resets m_Stop either way.
        CheckBox1.Checked = False
        m_Stop = False



        AddtoLog("Process Started...")
        AddtoLog("")
        AddtoLog("Processing Parcel XML...")
        WriteLog()
        m_XML = cboXML.Text
        m_publishXMLWorker.RunWorkerAsync("parcel")
        m_logTimer.Start()
    End Sub

    ''' <summary>
    ''' Replaces the spatial index geo_&lt;table&gt; on the geo column. The drop error is ignored,
    ''' so a missing index does not matter. The bounding box comes from the caller's extent; a
    ''' minimum of (10,20) and a maximum of (30,40) give BOUNDING_BOX = (10,20,30,40). Returns False
    ''' if the open or the create fails.
    ''' </summary>
    Private Function CreateLayerIndex(argCN As String, minx As String, miny As String, maxx As String, maxy As String, argLyNm As String) As Boolean

        Dim da As New OdbcDataAdapter
        Dim cmd As OdbcCommand

        Dim cn As New OdbcConnection(argCN)
        Dim tblName As String = argLyNm
        Dim mySQL As String

        Try
            cn.Open()
            cmd = New OdbcCommand("SET ANSI_NULLS ON", cn)
            cmd.ExecuteNonQuery()
            cmd = New OdbcCommand("SET QUOTED_IDENTIFIER ON", cn)
            cmd.ExecuteNonQuery()


            Try
                mySQL = "drop index geo_" & argLyNm & " on " & argLyNm
                cmd = New OdbcCommand(mySQL, cn)
                cmd.ExecuteNonQuery()
            Catch ex As Exception

            End Try
            Try
                mySQL = "CREATE SPATIAL INDEX geo_" & argLyNm

                mySQL = mySQL + " ON " & argLyNm & "(geo) "
                ' A GEOMETRY_GRID index needs an explicit bounding box. Objects outside it fall
                ' outside the index grid, so the extent must cover every row.
                mySQL = mySQL + "Using GEOMETRY_GRID "
                mySQL = mySQL + " WITH ( "
                mySQL = mySQL + " BOUNDING_BOX = (" & minx & "," & miny & "," & maxx & "," & maxy & "), "
                mySQL = mySQL + "GRIDS = (MEDIUM, MEDIUM, MEDIUM, MEDIUM ),"
                mySQL = mySQL + "  CELLS_PER_OBJECT = 64"
                mySQL = mySQL + "   );"
                cmd = New OdbcCommand(mySQL, cn)
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                Return False

            End Try


        Catch ex As Exception
            Return False

        End Try
        Return True

    End Function
    ''' <summary>
    ''' Works like CreateTableIPS but on the GsGO_CS(True, "60") connection. Every caption not
    ''' excluded gets a typed column, including Boolean as bit, and no pidn column is added. All
    ''' errors are swallowed, so a failed CREATE shows up only when the caller's select or insert
    ''' fails.
    ''' </summary>
    Private Sub CreateTableGIS1(argDS As DataSet, argTable As String, Optional argFldFilter As String = "")
        Dim da As New OdbcDataAdapter
        Dim cmd As OdbcCommand


        Dim cn As New OdbcConnection(GsGO_CS(True, "60"))
        Dim tblName As String = argTable
        Try
            cn.Open()
            cmd = New OdbcCommand("SET ANSI_NULLS ON", cn)
            cmd.ExecuteNonQuery()
            cmd = New OdbcCommand("SET QUOTED_IDENTIFIER ON", cn)
            cmd.ExecuteNonQuery()
            Dim strFields As String

            Dim iLen As Integer

            Try

                strFields = "CREATE TABLE [" & tblName & "]("
                strFields = strFields + "[GsID] [int] IDENTITY(1,1) NOT NULL,"
                For Each col As DataColumn In argDS.Tables(0).Columns
                    If Not argFldFilter.ToLower.Contains(col.Caption.ToLower + ",") Then
                        If Not g_SQLiteFilterFields.ToLower.Contains(col.Caption.ToLower + ",") Then
                            Select Case col.Caption.ToLower
                                Case "geo", "geometry"
                                Case "geometrytype", "geolist", "gsid", "geom"
                                Case "xlong", "ylat", "geolist1", "xlong1", "ylat1", "wkt_geometry", "ogc_fid"
                                Case "geojson"
                                Case Else
                                    Select Case col.DataType.Name.ToLower

                                        Case "string"
                                            If col.MaxLength < 0 Then
                                                iLen = 250
                                            ElseIf col.MaxLength > 250 Then
                                                iLen = 250
                                            Else
                                                iLen = col.MaxLength
                                            End If
                                            strFields = strFields & "[" & col.Caption & "] " & "[nvarchar](" & iLen & ")" & " NULL,"
                                        Case "integer", "int32", "int16", "int64"
                                            strFields = strFields & "[" & col.Caption & "] " & "[int]" & " NULL,"
                                        Case "bit", "boolean"
                                            strFields = strFields & "[" & col.Caption & "] " & "[bit]" & " NULL,"
                                        Case "double", "single", "decimal"
                                            strFields = strFields & "[" & col.Caption & "] " & "[float]" & " NULL,"
                                        Case "datetime", "date"
                                            strFields = strFields & "[" & col.Caption & "] " & "[datetime]" & " NULL,"
                                        Case Else
                                            Debug.WriteLine(col.DataType.Name)
                                    End Select

                            End Select

                        End If

                    End If
                Next
                strFields = strFields & "[XLong] [float] NULL,"
                strFields = strFields & "[YLat] [float] NULL,"
                strFields = strFields & "[GeometryType] [nvarchar](50) NULL,"
                strFields = strFields & "[geo] [geometry] NULL,"
                strFields = strFields & "[geolist] [nvarchar](max) NULL,"

                strFields = strFields & "[GEOJSON] [nvarchar](max) NULL,"

                strFields = strFields & _
                        "CONSTRAINT [PK_" & tblName & "] PRIMARY KEY CLUSTERED"
                strFields = strFields & "("
                strFields = strFields & "[GsID] ASC"
                strFields = strFields & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
                strFields = strFields & ")"


                cmd = New OdbcCommand(strFields, cn)
                cmd.ExecuteNonQuery()

            Catch ex As Exception
            End Try

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' For each of the five source tables in g_IPS, it recreates a layer table on the GsGO_CS(True,
    ''' "60") connection, inserts the rows in batches, builds and validates geo, indexes it with the
    ''' data's extent, and calls UpdateGsLayer. Upload errors are logged per table and the loop goes
    ''' on; only m_Stop ends it early.
    ''' </summary>
    Private Sub PublishIPSTables()
        Dim mySql As String
        Dim clsSQL As clsSQLTools = New clsSQLTools

        '''setup the nsdd tables
        Dim TBLLIST As New List(Of String)
        TBLLIST.Add("tblGSGO_ExFarm")
        TBLLIST.Add("tblGSGO_ExComm")
        TBLLIST.Add("tblGSGO_ExMH")
        TBLLIST.Add("tblGSGO_ExProp")
        TBLLIST.Add("tblGSGO_ExRes")


        Dim LayerTable As String


        Dim i As Integer
        For Each tbl As String In TBLLIST

            AddtoLog("Table: " & tbl)
            If m_Stop Then Exit For
            ' For example, tblGSGO_ExFarm becomes xmllayertblGSGO_ExFarm, with any spaces and
            ' hyphens removed.
            LayerTable = "xmllayer" & Replace(tbl, " ", "")
            LayerTable = LayerTable.Replace("-", "")

            Try

                clsSQL.DropTable(GsGO_CS(True, "60"), LayerTable)
            Catch ex As Exception

            End Try

            ' The whole source table is loaded into memory; its rows are used both for the extent
            ' and for the copy.
            Dim nsdd As DataSet = GetODBCDataSet(g_IPS, "select * from " & tbl, tbl)
            Dim count As Integer = nsdd.Tables(0).Rows.Count
            AddtoLog("TableQueriedRows: " & count.ToString)
            If count > 0 Then

                ' Each row's polygon contributes its own min and max corner. The minimum of all
                ' minimums and the maximum of all maximums give the bounding box passed to
                ' CreateLayerIndex.
                Dim minXY(count - 1) As PNT2D
                Dim maxXY(count - 1) As PNT2D
                Dim cntr As Integer = 0
                Dim gm As New clsToByteArray
                For i = 0 To count - 1
                    Dim row As DataRow = nsdd.Tables(0).Rows(i)
                    Dim geoList As String = row("geolist").ToString
                    Dim pList() As PNT2D = GeoListtoPolygon(geoList)
                    Dim p As PNT2D = gm.GetMaxXY(pList)
                    maxXY(i) = p
                    p = gm.GetMinXY(pList)
                    minXY(i) = p
                Next
                Dim ptMin As PNT2D = gm.GetMinXY(minXY)
                Dim ptMax As PNT2D = gm.GetMaxXY(maxXY)
                gm = Nothing
                If Not nsdd Is Nothing Then

                    CreateTableGIS1(nsdd, LayerTable)
                    AddtoLog("TableCreated: " & count.ToString)
                    Try
                        ' Every caption listed here must have a column in the table that
                        ' CreateTableGIS1 made. That method leaves out filtered captions and
                        ' unmapped types, and this list does not. xlong and ylat are skipped in
                        ' the loop because the fixed list at the end adds them.
                        Dim strFields As String = "select GsID, "
                        For Each col As DataColumn In nsdd.Tables(0).Columns
                            Select Case col.Caption.ToLower
                                Case "xlong", "ylat"
                                Case "geometry", "geometrytype", "geo", "geom", "gsid", "_gslabel", "geolist1", "xlong1", "ylat1", "m_arc", "m_arctype"
                                Case "geolist", "ogc_fid", "geojson"
                                Case Else
                                    strFields = strFields & "[" & col.Caption & "],"
                            End Select
                        Next
                        strFields = strFields & "[xlong],[ylat],[geometrytype],[geojson],[geolist]" & ","


                        strFields = strFields.TrimEnd(",") & " from " & LayerTable
                        Dim sda As New OdbcDataAdapter(strFields, New OdbcConnection(GsGO_CS(True, "60")))
                        Dim ds As New DataSet

                        sda.Fill(ds, "import")
                        Dim cb As New OdbcCommandBuilder(sda)
                        cb.QuotePrefix = "["
                        cb.QuoteSuffix = "]"


                        Dim newLine As DataRow

                        Dim rowCount As Integer = 0

                        For Each row As DataRow In nsdd.Tables(0).Rows

                            rowCount = rowCount + 1

                            newLine = ds.Tables(0).Rows.Add()

                            For Each col As DataColumn In ds.Tables(0).Columns
                                Dim cs As String = col.Caption.ToLower
                                Select Case cs
                                    Case "geom", "gsid", "_gslabel"
                                    Case "xlong", "ylat", "geometrytype"
                                    Case "xlong1", "ylat1", "geolist1"
                                    Case "geolist"

                                    ' geoType is always "polygon". The branch copies xlong, ylat,
                                    ' geolist and geojson already computed in the source row. If
                                    ' any of these is missing, the Catch leaves pt at (0,0) and
                                    ' geojson empty.
                                    Case "geojson"
                                        Dim geojson As String = ""
                                        Dim geoList As String = ""
                                        Dim rowGm As New clsToByteArray
                                        Dim geoType As String = "polygon"

                                        Select Case geoType
                                            Case "polygon"
                                                Dim pt As PNT2D
                                                Try
                                                    pt.X = row("xlong")
                                                    pt.Y = row("ylat")
                                                    newLine.Item("geolist") = row("geolist")


                                                    geojson = row("geojson")


                                                    newLine.Item("geometrytype") = "polygon"
                                                Catch ex As Exception

                                                End Try
                                                newLine.Item("xlong") = pt.X
                                                newLine.Item("ylat") = pt.Y

                                        End Select
                                        newLine.Item("geojson") = geojson
                                    Case Else
                                        ' Values are copied as they are, so DBNull stays NULL
                                        ' here, unlike the parcel stage, which writes empty
                                        ' strings.
                                        newLine.Item(col.Caption) = row.Item(col.Caption)


                                End Select

                            Next

                            ' The two values are equal only when rowCount is a multiple of 1000.
                            ' For 2000 they are 2.0 and 2; for 1500 they are 1.5 and 2. Each batch
                            ' is sent, then the adapter, builder and DataSet are rebuilt so memory
                            ' holds at most 1000 new rows.
                            Dim ichk As Double = rowCount / 1000
                            Dim iichk As Integer = CInt(rowCount / 1000)
                            If ichk = iichk Then
                                sda.Update(ds, "import")
                                ds.Clear()
                                AddtoLog("PartialUpdate: " & rowCount.ToString)
                                ds.Dispose()
                                ds = Nothing
                                cb.Dispose()
                                cb = Nothing

                                sda.Dispose()
                                sda = Nothing

                                ' GsID is an IDENTITY starting at 1, so "where gsid = 0" returns
                                ' no rows and only loads the schema for the next batch.
                                sda = New OdbcDataAdapter(strFields & " where gsid = 0", New OdbcConnection(GsGO_CS(True, "60")))
                                ds = New DataSet

                                sda.Fill(ds, "import")
                                cb = New OdbcCommandBuilder(sda)
                                cb.QuotePrefix = "["
                                cb.QuoteSuffix = "]"

                            End If

                        Next
                        Try

                            ' Sends the rows left after the last full batch, such as 345 when 2345
                            ' rows were read. It sends nothing when the count is an exact multiple
                            ' of 1000.
                            sda.Update(ds, "import")
                            AddtoLog("Update Complete: " & tbl)
                            mySql = "update " & LayerTable & " set geo = geometry::STGeomFromText(GEOLIST, 4326)"
                            If clsSQL.UpdateODBCTable2(GsGO_CS(True, "60"), LayerTable, mySql) Then
                                mySql = "update " & LayerTable & " set geo = geo.MakeValid()"
                                clsSQL.UpdateODBCTable2(GsGO_CS(True, "60"), LayerTable, mySql)
                                ' The index is built after geo has been filled and made valid,
                                ' using the extent computed before the copy.
                                CreateLayerIndex(GsGO_CS(True, "60"), ptMin.X, ptMin.Y, ptMax.X, ptMax.Y, LayerTable)

                            Else
                                Throw New Exception("Geometry update failed: " & LayerTable)
                            End If


                        Catch ex As Exception
                            ' Unlike the parcel stage, this does not set m_Stop, so the loop moves
                            ' on to the next table.
                            AddtoLog("Error: " & tbl)
                            SyncLock m_Errors
                                m_Errors.Add(ex)
                            End SyncLock
                        End Try
                        Try
                            ds.Dispose()
                            cb.Dispose()
                            sda.Dispose()
                            ds = Nothing
                            cb = Nothing

                            sda = Nothing
                        Catch ex As Exception

                        End Try
                    Catch ex As Exception
                        AddtoLog("Error: " & tbl)
                        SyncLock m_Errors
                            m_Errors.Add(ex)
                        End SyncLock
                    End Try
                End If


                ' Runs for every table that had rows, whether or not the upload above succeeded.
                UpdateGsLayer(LayerTable, "polygon", "NewWebLayer")
            Else
                ' The layer table was already dropped above, so an empty source leaves no layer
                ' table at all.
                AddtoLog("No data found: " & tbl)
            End If
        Next


    End Sub
    ''' <summary>
    ''' Calls the same stored procedure as the procedure stage, but on the UI thread. With
    ''' CommandTimeout 0 the form stays blocked until the procedure returns.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim myCN As New System.Data.Odbc.OdbcConnection(g_IPS)
        Dim myCMD As New System.Data.Odbc.OdbcCommand
        Dim iEffectedRows As Integer

        myCMD.CommandText = "CALLALOR_GSGOplus_fillExportTables"
        myCMD.CommandType = CommandType.StoredProcedure
        myCMD.Connection = myCN
        myCMD.CommandTimeout = 0
        myCN.Open()
        iEffectedRows = myCMD.ExecuteNonQuery
        myCN.Close()
        myCN.Dispose()
        myCN = Nothing

    End Sub

    ''' <summary>
    ''' Saves the server text the same way Button1 does and stops the log timer.
    ''' </summary>
    Private Sub frmIPSPublish_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        SaveSetting("DalneRex GO", "AM Tools", "IPSSVR", txtSVR.Text)
        m_logTimer.Stop()
        m_logTimer = Nothing

    End Sub

    ''' <summary>
    ''' Restores the saved server text. A 60000 ms interval refreshes the log once a minute, but
    ''' only after Button1 has started the timer.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        txtSVR.Text = GetSetting("DalneRex GO", "AM Tools", "IPSSVR", "")
        ' Add any initialization after the InitializeComponent() call.
        m_logTimer.Interval = 60000
    End Sub
    ''' <summary>
    ''' Checking the box asks the chain to stop at the next boundary, and unchecking it during a run
    ''' clears that request. A stage already running is not interrupted.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        m_Stop = CheckBox1.Checked
    End Sub
    ''' <summary>
    ''' Refreshes the log on demand between timer ticks.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.EventArgs) Handles Button3.Click
        WriteLog()

    End Sub

    Private Sub m_logTimer_Tick(sender As System.Object, e As System.EventArgs) Handles m_logTimer.Tick
        WriteLog()
    End Sub
End Class
