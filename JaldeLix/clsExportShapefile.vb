' Writes a DataTable out as an ESRI shapefile set (.shp, .shx, .dbf, .prj), and separately as a
' quoted CSV. WriteShapeFile drives the export. It picks a shape type and opens the temporary .shp
' and .shx as file numbers 1 and 2. WriteArcsToShape or WritePointsToShape then lays down records
' from byte 101 onward. Only afterwards does WriteShapeFileMainHeader fill the first 100 bytes,
' because the header needs the record count, total length and bounding box that those writers
' accumulate in the class fields. WriteDBF then adds the attribute rows to a temporary dBase table
' through Jet OLE DB, optionally copying images found by GetLinkedImages, and the finished files
' are copied to the output folder.
Imports System.IO
Imports System.Data.OleDb
Imports System.Math
Imports System.Text
Imports Microsoft.VisualBasic.Compatibility.VB6

Public Class clsExportShapeFile

    ''' <summary>
    ''' Temporary working folder: the .shp, .shx and .dbf are built here under m_TargetName and then
    ''' copied to the caller's folder.
    ''' </summary>
    Dim m_TargetPath As String = CheckforSlash(g_RootData) & "_temp\"
    ''' <summary>
    ''' Base name of the temporary files; WriteDBF also uses it as the Jet table name, so a matching
    ''' .dbf with the attribute columns has to exist in m_TargetPath before WriteDBF runs.
    ''' </summary>
    Dim m_TargetName As String = "temp9x"
    Dim m_IsWGS84 As Boolean = False
    Dim m_DT As DataTable = Nothing
    Dim m_ShapeType As Integer = 0
    ''' <summary>
    ''' 1-based byte position in the .shp where the next record header goes; records start at 101,
    ''' right after the 100-byte main header.
    ''' </summary>
    Dim m_BytePosition As Integer
    ''' <summary>
    ''' 1-based byte position of the next 8-byte index entry in the .shx, which also starts at 101.
    ''' </summary>
    Dim m_BytePositionSHX As Integer
    Dim m_Version As String
    ''' <summary>
    ''' Running .shp length in 16-bit words, not counting the 50-word main header; each record adds
    ''' 4 words for its 8-byte header plus its content length.
    ''' </summary>
    Dim m_TotalFileSize As Integer
    ''' <summary>
    ''' Four-character buffer: each Integer just written is read back into it as raw bytes, so
    ''' LittleToBigSHP or LittleToBigSHX can write those bytes back reversed.
    ''' </summary>
    Dim m_BigInteger As New FixedLengthString(4)
    Dim m_FileCode As Integer
    ''' <summary>
    ''' Number of the last record written; once the writers finish it equals the record count, which
    ''' is used for the .shx length.
    ''' </summary>
    Dim m_RecNum As Integer
    Dim m_NumParts As Integer
    Dim m_NumPart As Integer
    Dim m_part As Integer
    Dim m_NumPoints As Integer
    Dim m_ContentLength As Integer
    ''' <summary>
    ''' Bounding box over all records; each writer starts it at extreme sentinels, and the main
    ''' header writes it into both files.
    ''' </summary>
    Dim m_Min As PNT2D
    Dim m_Max As PNT2D
    Dim m_nPoints As PNT2D
    ''' <summary>
    ''' When True, WriteShapeFile creates an image folder beside the output, and WriteDBF copies
    ''' each row's linked images into it and fills the gsimage column.
    ''' </summary>
    Friend IncludeGsImageField As Boolean = False
    Dim m_ImageFolder As String = ""
    ''' <summary>
    ''' Raised with a 0 to 100 percentage while rows are processed; calls with argVisible False
    ''' bracket each phase so the display can hide.
    ''' </summary>
    Friend Event ProgressPCT(ByVal argPct As Integer, ByVal argVisible As Boolean)

    ''' <summary>
    ''' Chooses which geographic coordinate system WriteShapeFile declares in the .prj; the
    ''' coordinates themselves are written unchanged.
    ''' </summary>
    Friend Property IsWGS84() As Boolean
        Get
            Return m_IsWGS84
        End Get
        Set(ByVal value As Boolean)
            m_IsWGS84 = value
        End Set
    End Property


    ''' <summary>
    ''' Writes the four bytes in Big back into file 1 at position in reverse order, turning the
    ''' little-endian Integer that FilePut just wrote there into big-endian. For 9994 (&amp;H270A),
    ''' bytes 0A 27 00 00 become 00 00 27 0A. Big must hold the four bytes read back from that same
    ''' position.
    ''' </summary>
    Private Sub LittleToBigSHP(ByRef position As Integer, ByRef Big As String)
        Dim z As Integer
        Dim t As String
        For z = 0 To 3
            t = Mid(Big, 4 - z, 1)
            FilePut(1, t, position + z)
        Next
    End Sub

    ''' <summary>
    ''' Same byte reversal as LittleToBigSHP, but on file number 2, the .shx.
    ''' </summary>
    Private Sub LittleToBigSHX(ByRef position As Integer, ByRef Big As String)
        Dim z As Integer
        Dim t As String
        For z = 0 To 3
            t = Mid(Big, 4 - z, 1)
            FilePut(2, t, position + z)
        Next
    End Sub

    ''' <summary>
    ''' Exports argDT to outPth\outNm as a shapefile set, building everything in the temporary
    ''' folder first. argType selects polygon, polyline/linestring or point records. Any failure
    ''' closes open files, shows a message and rethrows.
    ''' </summary>
    Friend Sub WriteShapeFile(ByVal argDT As DataTable, ByVal outPth As String, ByVal outNm As String, ByVal argType As String, Optional IsReport As Boolean = False)
        Try
            m_DT = argDT
            m_TotalFileSize = 0
            ' Old temporary files are removed first because Binary mode writes into an existing
            ' file in place, so bytes from a longer earlier export would remain past the new end.
            DeleteFile2(m_TargetPath & m_TargetName & ".shp")
            DeleteFile2(m_TargetPath & m_TargetName & ".shx")

            RaiseEvent ProgressPCT(0, False)
            ' Shapefile type codes: 5 polygon, 3 polyline, 1 point. Any other text keeps
            ' m_ShapeType's earlier value; on a new instance that is 0, and no record writer runs.
            Select Case argType.ToLower
                Case "polygon"
                    m_ShapeType = 5
                Case "polyline", "linestring"
                    m_ShapeType = 3
                Case "point"
                    m_ShapeType = 1

            End Select
            ' File numbers 1 and 2 are fixed: the writers and the byte-swap helpers address them
            ' directly, so both must be open before any writer runs.
            FileOpen(1, m_TargetPath & m_TargetName & ".shp", OpenMode.Binary)
            FileOpen(2, m_TargetPath & m_TargetName & ".shx", OpenMode.Binary)
            If m_ShapeType = 3 Then
                WriteArcsToShape()
            ElseIf m_ShapeType = 5 Then
                WriteArcsToShape()
            ElseIf m_ShapeType = 1 Then
                WritePointsToShape(IsReport)
            End If

            RaiseEvent ProgressPCT(0, False)

            ' The header comes last because it needs m_TotalFileSize, m_RecNum and the overall box
            ' left by the record writer; it also closes files 1 and 2 itself.
            WriteShapeFileMainHeader()
            FileClose()
            Dim sshp = outPth & "\" & outNm

            ' Any image folder from an earlier export of the same name is removed, so only images
            ' from this run remain.
            If System.IO.Directory.Exists(sshp & "-GsImages") Then
                Try
                    IO.Directory.Delete(sshp & "-GsImages", True)
                Catch ex As Exception
                    MsgBox("Error in deleting image folders " & ex.Message)
                End Try
            End If
            If IncludeGsImageField = True Then
                CreateFolder(sshp & "-GsImages")
                m_ImageFolder = sshp & "-GsImages"
            End If

            WriteDBF(IsReport)
            ' Clean up folder --------------------------
            RaiseEvent ProgressPCT(0, False)
            ' Existing outputs of the same name are deleted, including .sbn/.sbx spatial index
            ' files that would no longer match the new geometry.
            DeleteFile2(outPth & "\" & outNm & ".dbf")
            DeleteFile2(outPth & "\" & outNm & ".shp")
            DeleteFile2(outPth & "\" & outNm & ".shx")
            DeleteFile2(outPth & "\" & outNm & ".prj")
            DeleteFile2(outPth & "\" & outNm & ".sbn")
            DeleteFile2(outPth & "\" & outNm & ".sbx")
            File.Copy(m_TargetPath & m_TargetName & ".shp", outPth & "\" & outNm & ".shp", True)
            File.Copy(m_TargetPath & m_TargetName & ".shx", outPth & "\" & outNm & ".shx", True)

            ' Add Project File

            If m_IsWGS84 Then
                ' ESRI WKT for geographic WGS 84; otherwise NAD 1983 on the GRS 1980 spheroid is
                ' declared.
                File.WriteAllText(outPth & "\" & outNm & ".prj", "GEOGCS[""GCS_WGS_1984"",DATUM[""D_WGS_1984"",SPHEROID[""WGS_1984"",6378137,298.257223563]],PRIMEM[""Greenwich"",0],UNIT[""Degree"",0.017453292519943295]]")
            Else
                File.WriteAllText(outPth & "\" & outNm & ".prj", "GEOGCS[""GCS_North_American_1983"",DATUM[""D_North_American_1983"",SPHEROID[""GRS_1980"",6378137,298.257222101]],PRIMEM[""Greenwich"",0],UNIT[""Degree"",0.017453292519943295]]")
            End If
            ' Last; under Mono, where Jet wrote no .dbf, there is none to copy.
            If Type.GetType("Mono.Runtime") Is Nothing Then File.Copy(m_TargetPath & m_TargetName & ".dbf", outPth & "\" & outNm & ".dbf", True)



        Catch ex As Exception
            ' Any error ends the export after closing open files; a message is shown and the
            ' error is passed on to the caller.
            FileClose()
            MsgBox("Error in exporting shapefile " & ex.Message)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Writes argDT to argPath\argNm.csv only when that file does not exist yet; an existing file
    ''' is left untouched. Columns whose captions start with m_arc or geometry are left out of both
    ''' header and rows. Each value is quoted with inner quotes doubled, so a"b becomes "a""b";
    ''' nulls and Object-typed columns become "". Errors are swallowed, and progress is hidden at
    ''' the end.
    ''' </summary>
    Friend Sub ExportCSV(ByVal argPath As String, argNm As String, ByVal argDT As DataTable, Optional ByVal ShowMsg As Boolean = True)
        Try

            Dim FileExist As Boolean = False
            Dim strRow As String = ""
            FileExist = File.Exists(argPath & "\" & argNm & ".csv")

            If FileExist = False Then
                RaiseEvent ProgressPCT(0, True)
                ' Make Header
                Dim sb As New System.Text.StringBuilder

                With argDT
                    For Each dc As DataColumn In .Columns
                        If dc.Caption.ToLower.StartsWith("m_arc") = False Then
                            If dc.Caption.ToLower.StartsWith("geometry") = False Then
                                strRow = dc.Caption & ","
                                sb = sb.Append(strRow)
                            End If
                        End If
                    Next

                    ' Put in the last \r \n
                    sb.Replace(",", vbCrLf, sb.Length - 1, 1)
                    ' Make detail

                    Dim Ctr As Integer = 0
                    For Each dr As DataRow In .Rows
                        Ctr += 1
                        ' The Double percentage is narrowed to the Integer parameter: row 1 of 3
                        ' gives 33.3, passed as 33.
                        RaiseEvent ProgressPCT(Ctr / argDT.Rows.Count * 100, True)

                        For dc As Integer = 0 To .Columns.Count - 1
                            strRow = ""

                            If .Columns(dc).Caption.ToLower.StartsWith("m_arc") = False Then
                                If .Columns(dc).Caption.ToLower.StartsWith("geometry") = False Then
                                    If .Columns(dc).DataType IsNot GetType(Object) Then
                                        If IsDBNull(dr(dc)) = False Then
                                            strRow = """" & dr(dc).ToString.Replace("""", """""") & ""","
                                            sb = sb.Append(strRow)
                                        Else
                                            strRow = """"","
                                            sb = sb.Append(strRow)
                                        End If
                                    Else
                                        strRow = """"","
                                        sb = sb.Append(strRow)
                                    End If
                                End If


                            End If
                        Next
                        ' Replace only looks at the final character, so the row's trailing comma
                        ' becomes the line break while commas inside values stay.
                        sb.Replace(",", vbCrLf, sb.Length - 1, 1)
                    Next


                    If FileExist = False Then
                        ' ASCII encoding writes any character outside that range as a question
                        ' mark.
                        My.Computer.FileSystem.WriteAllText(argPath & "\" & argNm.Replace("\", "_") & ".csv", sb.ToString, False, System.Text.Encoding.ASCII)
                    End If

                End With

            End If



        Catch ex As Exception

        End Try
        RaiseEvent ProgressPCT(0, False)

    End Sub

    ''' <summary>
    ''' Writes one polyline or polygon record per row of m_DT to the .shp, plus an 8-byte entry to
    ''' the .shx. Each record is a single part starting at point 0. The points are written first,
    ''' past the record's fixed fields. The header and fixed fields are then filled in behind them,
    ''' and m_BytePosition jumps to the end of the points.
    ''' </summary>
    Private Sub WriteArcsToShape()
        Dim maxPoint As New PNT2D
        Dim minPoint As PNT2D
        Dim fPos As Integer

        ' Sentinels, so the first real coordinate replaces each bound.
        m_Max.X = -999999999999
        m_Max.Y = -999999999999
        m_Min.X = 9999999999999
        m_Min.Y = 9999999999999

        m_NumParts = 1
        m_part = 0

        m_RecNum = 0
        ' Byte 101 is the first byte after the 100-byte main header; FilePut positions are
        ' 1-based.
        m_BytePosition = 101
        m_BytePositionSHX = 101

        Dim dr As DataTableReader

        dr = m_DT.CreateDataReader

        Dim Ctr As Integer
        While dr.Read
            Ctr += 1
            RaiseEvent ProgressPCT(Ctr / m_DT.Rows.Count * 100, True)

            Dim shxOffset As Integer
            Dim pointCt As Short

            Dim minX As Double = 9999999999.0
            Dim maxX As Double = -9999999999.0
            Dim minY As Double = 9999999999.0
            Dim maxY As Double = -9999999999.0
            Dim ptd As PNT2D


            Dim plist As New List(Of PNT2D)
            Dim useWkt As Boolean = True


            ' Geometry comes from the XML geometry column when it holds text, otherwise from the
            ' wkt column; a row with neither gets an empty point list.
            If DataTableColumnExists(m_DT, "geometry") Then
                If IsDBNull(dr("geometry")) = False Then
                    If dr("geometry").ToString.Trim <> "" Then


                        useWkt = False

                        ' << The geometry column should be stored in XML,
                        ' << check for validity FIRST!

                        Dim objReader As New Xml.XmlTextReader(New MemoryStream(StrToByteArray(dr("geometry"))))

                        Dim myX As String = ""
                        Dim myY As String = ""

                        ' A point is added each time a Y element is read, paired with the last X
                        ' seen, so the XML must give X before Y for every vertex.
                        Do While (objReader.Read())
                            Select Case objReader.Name
                                Case "X"
                                    myX = objReader.ReadString
                                Case "Y"
                                    myY = objReader.ReadString
                                    ptd.X = CDbl(myX)
                                    ptd.Y = CDbl(myY)
                                    plist.Add(ptd)

                                    myX = CType(0, String)    'reset the point value 
                                    myY = CType(0, String)    'reset the point value 
                            End Select
                        Loop

                        objReader = Nothing

                    End If
                End If
            End If

            If useWkt = True Then
                If DataTableColumnExists(m_DT, "wkt") Then
                    ' WKT naming a linestring goes through GeoListtoPolyline; any other WKT goes
                    ' through GeoListtoPolygon.
                    Dim g As String = dr("wkt")

                    Dim wktPoints() As PNT2D

                    ' Needed to change this double data layer for linestrings
                    ' if they really need it , they will have to pump it out again.

                    If g.ToLower.Contains("linestring") Then
                        wktPoints = GeoListtoPolyline(g)
                    Else
                        wktPoints = GeoListtoPolygon(g)
                    End If
                    For Each pt As PNT2D In wktPoints
                        plist.Add(pt)
                    Next

                End If
            End If

            ' Per-record box for the record's own fields; the same values widen the file-wide
            ' m_Min and m_Max.
            For Each p2 As PNT2D In plist
                If p2.X < minX Then minX = p2.X
                If p2.X > maxX Then maxX = p2.X
                If p2.Y < minY Then minY = p2.Y
                If p2.Y > maxY Then maxY = p2.Y
            Next

            minPoint.X = minX
            minPoint.Y = minY

            maxPoint.X = maxX
            maxPoint.Y = maxY

            If minX < m_Min.X Then m_Min.X = minX
            If minY < m_Min.Y Then m_Min.Y = minY
            If maxX > m_Max.X Then m_Max.X = maxX
            If maxY > m_Max.Y Then m_Max.Y = maxY


            ' Points start 56 bytes into the record: the 8-byte header, then shape type (4), box
            ' (32), NumParts (4), NumPoints (4) and one part index (4). For a record at byte 101,
            ' the first X goes at 157.
            fPos = m_BytePosition + 4 + 52 'FSR1: NO CASTING LOSS
            m_RecNum += 1

            pointCt = plist.Count

            m_NumPoints = pointCt
            ' With no points, the record is still written, with zero points and the untouched
            ' sentinel box.
            If pointCt > 0 Then
                For Each p2 As PNT2D In plist
                    m_nPoints.X = p2.X
                    m_nPoints.Y = p2.Y
                    ' X and Y only: PNT2D also holds a Z, which would put 24 bytes where the record counts 16.
                    FilePut(1, m_nPoints.X, fPos)
                    FilePut(1, m_nPoints.Y, fPos + 8)
                    fPos += 16 'FSR1: NO CASTING LOSS
                Next
            Else
                Debug.WriteLine("error")
            End If

            ' Content length in 16-bit words, excluding the record header: 24 words for the 48
            ' fixed bytes plus 8 words per 16-byte point. Three points give 48 words.
            m_ContentLength = (m_NumPoints * 8) + 24 'FSR1: NO CASTING LOSS
            m_TotalFileSize += 4 + m_ContentLength 'FSR1: NO CASTING LOSS

            ' Record number and content length are big-endian in the record header, hence each
            ' write, read-back and reverse sequence.
            FilePut(1, m_RecNum, m_BytePosition) 'FSR1: NO CASTING LOSS

            FileGet(1, m_BigInteger.Value, m_BytePosition)
            LittleToBigSHP(m_BytePosition, m_BigInteger.Value)


            ' Save to shx
            shxOffset = CInt((m_BytePosition - 1) / 2)
            ' The .shx offset counts 16-bit words from the start of the .shp: byte 101 gives
            ' (101-1)/2 = 50.
            FilePut(2, shxOffset, m_BytePositionSHX)
            FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
            LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)

            m_BytePosition += 4 'FSR1: NO CASTING LOSS
            m_BytePositionSHX += 4 'FSR1: NO CASTING LOSS
            FilePut(1, m_ContentLength, m_BytePosition)
            FileGet(1, m_BigInteger.Value, m_BytePosition)
            LittleToBigSHP(m_BytePosition, m_BigInteger.Value)

            FilePut(2, m_ContentLength, m_BytePositionSHX)
            FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
            LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)

            m_BytePosition += 4 'FSR1: NO CASTING LOSS
            ' Shape Type
            FilePut(1, m_ShapeType, m_BytePosition)
            m_BytePosition += 4 'FSR1: NO CASTING LOSS
            ' The box goes in as Xmin,Ymin at this position and Xmax,Ymax 16 bytes later.
            FilePut(1, minPoint, m_BytePosition)
            m_BytePosition += 16 'FSR1: NO CASTING LOSS
            FilePut(1, maxPoint, m_BytePosition)
            m_BytePosition += 16 'FSR1: NO CASTING LOSS

            ' NumParts
            FilePut(1, m_NumParts, m_BytePosition)
            m_BytePosition += 4 'FSR1: NO CASTING LOSS

            ' NumPoints
            FilePut(1, m_NumPoints, m_BytePosition)
            m_BytePosition += 4 'FSR1: NO CASTING LOSS

            'Part
            FilePut(1, m_part, m_BytePosition)


            ' Jump past the points already written from fPos, so the next record starts right
            ' after them; the .shx advances a fixed 8 bytes per record.
            m_BytePosition = fPos
            m_BytePositionSHX += 4 'FSR1: NO CASTING LOSS

        End While


    End Sub
    ''' <summary>
    ''' Appends one row per m_DT row to the temporary dBase table through Jet OLE DB, then saves all
    ''' of them in one Update. Fields are matched by position: .dbf column i takes m_DT column i, so
    ''' the two column orders must line up. Errors pass up to WriteShapeFile.
    ''' </summary>
    Private Sub WriteDBF(Optional isReport As Boolean = False)
        Try
            Dim ds As New DataSet
            Dim da As OleDbDataAdapter

            da = New OleDbDataAdapter
            ' Mono has no OLE DB: its command throws when built and again when collected.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then MsgBox("Layer attributes (.dbf) are written through Jet OLE DB, which only Windows has: the .dbf was not written.") : Exit Sub

            ' Jet's dBase driver treats the folder as the database and each .dbf as a table, hence
            ' the trimmed folder path and the table name without extension.
            Dim DBFConnstr As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & m_TargetPath.Trim(CType("\", Char)) & ";Extended Properties=dBase IV"

            da.SelectCommand = New OleDbCommand("Select * from " & m_TargetName, New OleDbConnection(DBFConnstr))
            da.Fill(ds, "tmp")

            Dim cmd As OleDbCommandBuilder
            ' The builder derives the INSERT that Update uses from the select; brackets quote
            ' field names.
            cmd = New OleDbCommandBuilder(da)
            cmd.QuotePrefix = "["
            cmd.QuoteSuffix = "]"

            Dim datR As DataTableReader = m_DT.CreateDataReader()

            Dim Ctr As Integer = 0
            Dim j As Integer = 0
            Dim mRc As Integer = m_DT.Rows.Count

            Dim dr As DataRow
            Dim table As DataTable = ds.Tables(0)

            While datR.Read

                Ctr += 1
                j += 1

                dr = table.Rows.Add()
                RaiseEvent ProgressPCT(Ctr / mRc * 100, True)
                ' The row's id names its image folder; if the column is missing, the error is
                ' ignored and the id stays empty.
                Dim MuidGFull As String = ""
                Try
                    If isReport Then
                        MuidGFull = datR("reportid")
                    Else
                        MuidGFull = datR("muid_g")
                    End If

                Catch ex As Exception

                End Try

                For i As Integer = 0 To table.Columns.Count - 1

                    ' For reports, copying stops at the first reader column named xml, so that
                    ' column and all later ones stay empty.
                    If isReport Then
                        If datR.GetName(i).ToLower = "xml" Then
                            Exit For
                        End If

                    End If


                    Debug.WriteLine(datR.GetName(i).ToLower)
                    Debug.WriteLine(dr.Table.Columns(i).ColumnName)

                    If table.Columns(i).DataType IsNot GetType(Object) Then
                        If IsDBNull(datR(i)) = False Then

                            ' Dates keep their type, q_geom is forced to 0, and every other value
                            ' is stored as text cut to its first 250 characters; a null source
                            ' value leaves the field unset.
                            If table.Columns(i).DataType = GetType(System.DateTime) Then
                                dr(i) = datR(i)
                            Else
                                If table.Columns(i).ColumnName.ToLower = "q_geom" Then
                                    dr(i) = 0

                                Else
                                    If Len(datR(i).ToString) > 250 Then
                                        dr(i) = Left(datR(i).ToString, 250)
                                    Else
                                        dr(i) = datR(i).ToString
                                    End If

                                End If
                            End If

                        End If
                    Else
                        ' Object-typed columns receive the literal text Object.
                        dr(i) = "Object"
                    End If

                Next

                If IncludeGsImageField = True Then
                    ' This is an addition to have the images go into the export as well.
                    CreateFolder(m_ImageFolder & "\" & MuidGFull)
                    ' Find all relevant images
                    Dim listMedia As List(Of String) = GetLinkedImages(MuidGFull)

                    Dim s As String, s2 As String, dest As String

                    Dim Iz As Integer = 0
                    ' Only successful copies count, so gsimage receives the path of the first
                    ' image that actually copied.
                    For Each img As String In listMedia
                        GetFileName(img, s, s2)
                        Try
                            File.Copy(img, m_ImageFolder & "\" & MuidGFull & "\" & s, True)
                            Iz += 1
                        Catch ex As Exception
                            Continue For
                        End Try

                        ' Only the path of the first image copied goes into the gsimage field.
                        If Iz = 1 Then
                            dest = m_ImageFolder & "\" & MuidGFull & "\" & s
                            dr("gsimage") = dest
                        End If

                    Next

                End If
            End While

            da.Update(ds, "tmp")

            cmd.Dispose()
            cmd = Nothing
            da.Dispose()
            da = Nothing

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Lists the files in g_RootMediaMapFolder\argMuidg whose extension, ignoring case, is jpg,
    ''' gif, bmp or png. A missing folder gives an empty list; an error returns whatever was
    ''' collected before it.
    ''' </summary>
    Private Function GetLinkedImages(ByVal argMuidg As String) As List(Of String)
        Dim ret As New List(Of String)()

        Try

            Dim di As String
            Dim fn As String
            Dim myArr() As String
            If System.IO.Directory.Exists(g_RootMediaMapFolder & "\" & argMuidg) Then
                Dim lst() As String = System.IO.Directory.GetFiles(g_RootMediaMapFolder & "\" & argMuidg)

                For Each f As String In lst
                    GetFileName(f, di, fn)
                    Dim sext As String = ""
                    ' The extension is the text after the last dot of the di value from
                    ' GetFileName; a name without a dot yields the whole name, which matches no
                    ' case.
                    myArr = di.Split(CType(".", Char))
                    sext = myArr(myArr.Length - 1).ToLower

                    Select Case sext.ToUpper
                        Case "JPG", "GIF", "BMP", "PNG"
                            ret.Add(f)
                    End Select
                Next

                Return ret
            Else
                Return ret

            End If

        Catch ex As Exception

        End Try

        Return ret
    End Function
    ''' <summary>
    ''' Writes one point record per row: an 8-byte header, shape type, X and Y, 28 bytes in all,
    ''' plus an 8-byte .shx entry. Report tables supply longitude/latitude; otherwise x1/y1 is used
    ''' if present, else xlong/ylat. With none of these columns, the point is 0,0.
    ''' </summary>
    Private Sub WritePointsToShape(Optional ByVal IsReport As Boolean = False)

        Dim pt As New PointF
        Dim fPos As Integer

        m_Max.X = -999999999999
        m_Max.Y = -999999999999
        m_Min.X = 9999999999999
        m_Min.Y = 9999999999999

        m_NumParts = 1
        m_part = 0

        m_RecNum = 0
        m_BytePosition = 101
        m_BytePositionSHX = 101

        Dim datread As DataTableReader
        datread = m_DT.CreateDataReader

        Dim Ctr As Integer
        While datread.Read
            Ctr += 1

            RaiseEvent ProgressPCT(Ctr / m_DT.Rows.Count * 100, True)

            Dim ptx As PNT2D

            Dim xVal As Double = 0
            Dim yVal As Double = 0

            Dim minX As Double = 0
            Dim minY As Double = 0

            If IsReport = True Then
                pt = New PointF(CType(datread("longitude"), Single), CType(datread("latitude"), Single))
                ptx.X = CType(datread("longitude"), Double)
                ptx.Y = CType(datread("latitude"), Double)
            Else
                If DataTableColumnExists(m_DT, "x1") Then
                    pt = New PointF(CType(datread("x1"), Single), CType(datread("y1"), Single))
                    ptx.X = CType(datread("x1"), Double)
                    ptx.Y = CType(datread("y1"), Double)
                ElseIf DataTableColumnExists(m_DT, "xlong") Then
                    pt = New PointF(CType(datread("xlong"), Single), CType(datread("ylat"), Single))
                    ptx.X = CType(datread("xlong"), Double)
                    ptx.Y = CType(datread("ylat"), Double)
                End If
            End If

            If ptx.X < m_Min.X Then m_Min.X = ptx.X
            If ptx.Y < m_Min.Y Then m_Min.Y = ptx.Y
            If ptx.X > m_Max.X Then m_Max.X = ptx.X
            If ptx.Y > m_Max.Y Then m_Max.Y = ptx.Y

            fPos = m_BytePosition 'FSR1: NO CASTING LOSS
            m_RecNum += 1 'FSR1: NO CASTING LOSS

            m_NumPoints = 1
            ' Content length in words: a 4-byte shape type plus two 8-byte doubles is 20 bytes,
            ' which is 10 words.
            m_ContentLength = (m_NumPoints * 8) + 2
            m_TotalFileSize = m_TotalFileSize + 4 + m_ContentLength 'FSR1: NO CASTING LOSS

            FilePut(1, m_RecNum, m_BytePosition)

            FileGet(1, m_BigInteger.Value, m_BytePosition)
            LittleToBigSHP(m_BytePosition, m_BigInteger.Value)

            ' Save to shx
            fPos = CInt((m_BytePosition - 1) / 2)
            ' fPos is reused here for this record's .shx word offset.
            FilePut(2, fPos, m_BytePositionSHX)
            FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
            LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)

            m_BytePosition += 4
            m_BytePositionSHX += 4

            FilePut(1, m_ContentLength, m_BytePosition)
            FileGet(1, m_BigInteger.Value, m_BytePosition)
            LittleToBigSHP(m_BytePosition, m_BigInteger.Value)

            FilePut(2, m_ContentLength, m_BytePositionSHX)
            FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
            LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)

            ' Shape Type
            m_BytePosition += 4
            FilePut(1, m_ShapeType, m_BytePosition)
            m_BytePosition += 4
            ' X and Y only: PNT2D also holds a Z, which would put 24 bytes where the record counts 16.
            FilePut(1, ptx.X, m_BytePosition)
            FilePut(1, ptx.Y, m_BytePosition + 8)
            m_BytePosition += 16

            m_BytePositionSHX += 4
        End While


    End Sub
    ''' <summary>
    ''' Fills the 100-byte main header of both files once every record is written. The region is
    ''' zeroed first, so fields not set below read as 0. File code and file length are big-endian;
    ''' version, shape type and box are little-endian.
    ''' </summary>
    Private Sub WriteShapeFileMainHeader()

        Dim bigInt As Integer
        Dim littleInt As Integer
        Dim nullByte As New FixedLengthString(1)
        nullByte.Value = Chr(0)

        Dim tmp As Integer = 1

        For tmp = 1 To 100
            FilePut(1, nullByte.Value, tmp)
            FilePut(2, nullByte.Value, tmp)
        Next

        bigInt = 9994 '&H270A

        ' length
        littleInt = m_TotalFileSize + 50
        m_BytePosition = 1
        FilePut(1, bigInt, m_BytePosition)
        FileGet(1, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHP(m_BytePosition, m_BigInteger.Value)
        FilePut(2, bigInt, m_BytePosition)
        FileGet(2, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHX(m_BytePosition, m_BigInteger.Value)
        ' Don't forget length
        ' length
        m_BytePosition = 25
        ' The .shp length is the records' words plus the 50-word header; ten point records of 14
        ' words each give 190.
        FilePut(1, littleInt, m_BytePosition)
        FileGet(1, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHP(m_BytePosition, m_BigInteger.Value)
        ' The .shx holds 4 words per record after its 50-word header, so three records give 62
        ' words.
        littleInt = m_RecNum * 4 + 50
        FilePut(2, littleInt, m_BytePosition)
        FileGet(2, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHX(m_BytePosition, m_BigInteger.Value)

        m_BytePosition = 29
        m_Version = 1000
        FilePut(1, CInt(m_Version), m_BytePosition)
        FilePut(2, CInt(m_Version), m_BytePosition)

        ' Without a position, FilePut continues right after the version, which puts the shape type
        ' at byte 33.
        FilePut(1, m_ShapeType)
        FilePut(2, m_ShapeType)

        ' Overall box: Xmin,Ymin at byte 37 and Xmax,Ymax at byte 53.
        m_BytePosition = 37
        FilePut(1, m_Min, m_BytePosition)

        FilePut(2, m_Min, m_BytePosition)

        m_BytePosition = 53
        FilePut(1, m_Max, m_BytePosition)

        FilePut(2, m_Max, m_BytePosition)
        ' Closes both files; WriteShapeFile depends on this before it copies them.
        FileClose()


    End Sub

End Class
