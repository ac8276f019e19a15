' Loads road segment rows from a SQL table named in a settings record into the form's dataset
' m_DS, then lists and measures the segments that share a road name. LoadTool must run first,
' since UpdateRoadsListView, GetSegmentsbyRoadName and GetLength all read m_DS.Tables(0), and list
' items keep their row's index there in Tag. Segment geometry arrives as text in the sgeo column
' and is parsed into point arrays for length sums. ReverseShape and ReadShape work separately on
' binary shape records, reversing point order or flattening points into PointF values.
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frmRoadsTool
    Inherits System.Windows.Forms.Form

    Private Sub ClearSelectionLayer()
    End Sub

    ''' <summary>
    ''' ProcessRunning is raised True on entry and False after the Try block, so the pair is raised
    ''' even when loading fails; failures are logged through AddGsGOErr rather than thrown.
    ''' </summary>
    Friend Sub LoadTool()
        Dim dsSettings As DataSet
        RaiseEvent ProcessRunning(True)

        Try
            ' The settings row keyed by the current database name plus ".XGRoads" holds the road
            ' table name; if no row matches, Rows(0) throws and the load is abandoned and logged.
            dsSettings = modJaldeLix.GetODBCDataSet(g_CS, "select * from gsgosettings.dbo.am_settings where Setting_Name = '" & g_DB & ".XGRoads'", "e911_settings")
            m_Table = g_DB & ".dbo." & dsSettings.Tables(0).Rows(0).Item("setting_value")

            Call ClearSelectionLayer()
            ' geom is converted with ToString so each row carries its geometry as text in sgeo,
            ' which GetSegmentsbyRoadName and GetLength parse.
            m_SQL = "Select gsid, muid_g, fullname, strdir, strname, strtype, suffix, lfrom, lto, rfrom, rto, esn_l, esn_r, comm_l, comm_r, zip_l, zip_r, " &
                    " lastupdated, lasteditor, flag_1, flag_2, geom.ToString() as sgeo "

            m_SQL = m_SQL & " from " & m_Table

            ' The previous dataset is cleared and released before reloading, so row indices held
            ' in list item tags from an earlier load no longer match these rows.
            If m_DS IsNot Nothing Then
                m_DS.Clear()
                m_DS = Nothing
            End If

            m_DS = modJaldeLix.GetODBCDataSet(g_CS, m_SQL, m_Table)
            Dim nCnt As Integer = m_DS.Tables(0).Rows.Count
            Debug.WriteLine(nCnt.ToString)

            Call FillRoadsList(False)

            Try

            Catch ex As Exception

            End Try


        Catch ex As Exception
            modJaldeLix.AddGsGOErr("frmRoadsTool", "LoadTool", ex.Message)
        End Try

        RaiseEvent ProcessRunning(False)
    End Sub

    ''' <summary>
    ''' Rewrites the text of every item in both lists from its dataset row, found through the row
    ''' index held in Tag; any error, such as an index past the last row, stops the refresh
    ''' silently.
    ''' </summary>
    Private Sub UpdateRoadsListView()
        Dim dr As DataRow
        Dim li As ListViewItem
        Dim sVal As String

        Try
            For Each li In ListView1.Items
                dr = m_DS.Tables(0).Rows.Item(CType(li.Tag, Integer))

                ' Address numbers are zero padded to five characters, so lfrom 12 and lto 150 give
                ' "LF:00012-LT:00150".
                sVal = "LF:" & dr.Item("lfrom").ToString.PadLeft(5, "0"c) & "-"
                sVal = sVal & "LT:" & dr.Item("lto").ToString.PadLeft(5, "0"c)
                li.Text = sVal

                sVal = "RF:" & dr.Item("rfrom").ToString.PadLeft(5, "0"c) & "-"
                sVal = sVal & "RT:" & dr.Item("rto").ToString.PadLeft(5, "0"c)
                li.SubItems(1).Text = sVal

                sVal = CStr(dr.Item("fullname"))
                li.SubItems(2).Text = sVal
            Next

            For Each li In ListView2.Items
                dr = m_DS.Tables(0).Rows.Item(CType(li.Tag, Integer))

                sVal = "LF:" & dr.Item("lfrom").ToString.PadLeft(5, "0"c) & "-"
                sVal = sVal & "LT:" & dr.Item("lto").ToString.PadLeft(5, "0"c)
                li.Text = sVal

                sVal = "RF:" & dr.Item("rfrom").ToString.PadLeft(5, "0"c) & "-"
                sVal = sVal & "RT:" & dr.Item("rto").ToString.PadLeft(5, "0"c)
                li.SubItems(1).Text = sVal

                sVal = CStr(dr.Item("fullname"))
                li.SubItems(2).Text = sVal

            Next


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds ListView1 with every segment whose fullname matches argName ignoring case, while
    ''' ListView2 is emptied and reset to an unsorted list without checkboxes. Status labels then
    ''' show the match count and the summed length; errors are swallowed.
    ''' </summary>
    Private Sub GetSegmentsbyRoadName(argName As String)
        Dim dReader As DataTableReader
        Dim nCount As Integer
        Dim li As ListViewItem
        Dim sVal As String
        Dim aPoints() As PNT2D
        Dim sGeo As String
        Dim nLength As Double

        Try
            Call Me.ListView1.Items.Clear()
            Call Me.ListView2.Items.Clear()

            Me.ListView2.Tag = Nothing
            Me.ListView2.SmallImageList = Me.ImageList1
            Me.ListView2.CheckBoxes = False
            Me.ListView2.Sorting = System.Windows.Forms.SortOrder.None

            nCount = 0
            sVal = ""
            nLength = 0
            ' The reader walks the dataset in row order, and nCount rises for every row read,
            ' matched or not, so the Tag given to a match equals its position in Tables(0), which
            ' UpdateRoadsListView and GetLength rely on.
            dReader = m_DS.CreateDataReader

            While dReader.Read
                If dReader("fullname").ToString.ToUpper = argName.ToUpper Then

                    sVal = "LF:" & dReader.Item("lfrom").ToString.PadLeft(5, "0"c) & "-"
                    sVal = sVal & "LT:" & dReader.Item("lto").ToString.PadLeft(5, "0"c)
                    li = Me.ListView1.Items.Add(sVal)

                    sVal = "RF:" & dReader.Item("rfrom").ToString.PadLeft(5, "0"c) & "-"
                    sVal = sVal & "RT:" & dReader.Item("rto").ToString.PadLeft(5, "0"c)
                    li.SubItems.Add(sVal)

                    sVal = argName
                    li.SubItems.Add(sVal)

                    li.Name = CStr(dReader.Item("MUID_G"))

                    li.ImageIndex = 0
                    li.Tag = nCount
                    li.Checked = True

                    ' Segments whose flag_1 is REVIEW, in any letter case, are highlighted yellow;
                    ' a null flag leaves the default color.
                    If IsDBNull(dReader("flag_1")) = False Then
                        If dReader("flag_1").ToString.ToUpper = "REVIEW" Then
                            li.BackColor = Color.Yellow
                        End If
                    End If

                    sGeo = CStr(dReader.Item("sgeo"))
                    ' Multilinestring text is parsed with GeoListtoPolygon and any other geometry
                    ' text with GeoListtoPolyline before its length is added to the total.
                    If sGeo.ToLower.StartsWith("multilinestring") = True Then
                        aPoints = modJaldeLix.GeoListtoPolygon(sGeo)
                    Else
                        aPoints = modJaldeLix.GeoListtoPolyline(sGeo)
                    End If

                    nLength += modGeometry.MeasureDistanceLL2(aPoints)
                End If
                nCount += 1
            End While

            tlStatusCnt.Text = "C:" & Me.ListView1.Items.Count.ToString
            ' The length is rounded to a whole number, so 1234.6 shows as "L:1235 Ft.".
            tlStatusLength.Text = "L:" & Format(nLength, "0") & " Ft."
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Takes a binary record laid out as a 4-byte type, a 32-byte bounding box, part and point
    ''' counts, one start index per part, then X,Y double pairs, and returns a copy of the same size
    ''' with the points in reverse order. Any read or write failure, such as a truncated record,
    ''' returns Nothing.
    ''' </summary>
    Friend Function ReverseShape(argC() As Byte) As Byte()
        Dim brReader As IO.BinaryReader
        Dim bwWriter As IO.BinaryWriter
        Dim bBuff() As Byte
        Dim dX As Double
        Dim dY As Double
        Dim nPartCount As Integer
        Dim msU As IO.MemoryStream
        Dim msR As IO.MemoryStream
        Dim i As Integer
        Dim nParts As Integer
        Dim nPoints As Integer
        Dim nPartPoints As Integer
        Dim pt As PointF
        Dim pts(,) As Double
        Dim aParts() As Integer

        Try
            msU = New IO.MemoryStream(argC)
            brReader = New IO.BinaryReader(msU)
            pts = Nothing

            dX = 0
            dY = 0
            nPartCount = 0

            ' The output buffer has the input's length and a MemoryStream over a fixed array
            ' cannot grow, so the header and points must fit exactly as they did in the input.
            ReDim bBuff(0 To argC.Length - 1)
            msR = New IO.MemoryStream(bBuff)
            bwWriter = New IO.BinaryWriter(msR)

            Call bwWriter.Write(brReader.ReadInt32) ' record type

            Call bwWriter.Write(brReader.ReadBytes(32)) ' bounding box

            nParts = brReader.ReadInt32
            Call bwWriter.Write(nParts) ' part counts

            nPoints = brReader.ReadInt32
            Call bwWriter.Write(nPoints) ' point count

            ' Part start entries are rewritten so each part starts where its reversed points begin.
            ReDim aParts(0 To nParts - 1)
            For i = 0 To nParts - 1
                aParts(i) = brReader.ReadInt32
            Next
            ' With 10 points and part starts 0, 4 and 7, the reversed record's starts become 0,
            ' 10-7=3 and 10-4=6, since the last part now comes first.
            For i = 0 To nParts - 1
                If i = 0 Then
                    nPartPoints = 0
                Else
                    nPartPoints = nPoints - aParts(nParts - i)
                End If
                Call bwWriter.Write(nPartPoints)
            Next

            ReDim pts(0 To nPoints - 1, 0 To 1)
            For i = 0 To nPoints - 1
                pts(i, 0) = brReader.ReadDouble
                pts(i, 1) = brReader.ReadDouble
            Next

            ' Writing from the last point to the first reverses both the order of the parts and
            ' the direction within each part.
            For i = nPoints - 1 To 0 Step -1
                Call bwWriter.Write(pts(i, 0))
                Call bwWriter.Write(pts(i, 1))
            Next

            brReader.Close()
            msU.Close()
            bwWriter.Close()
            msR.Close()
            msR.Dispose()
            msU.Dispose()

            Return bBuff
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reads the same record layout as ReverseShape and returns all points as one PointF array,
    ''' with the doubles narrowed to Single; part start indices are read only to advance the stream,
    ''' so part boundaries are lost. Any failure returns Nothing.
    ''' </summary>
    Friend Function ReadShape(argC() As Byte) As PointF()
        Dim brReader As IO.BinaryReader
        Dim dX As Double
        Dim dY As Double
        Dim nPartCount As Integer
        Dim ms As IO.MemoryStream
        Dim i As Integer
        Dim nParts As Integer
        Dim nPoints As Integer
        Dim nPartPoints As Integer
        Dim pt As PointF
        Dim pts() As PointF

        Try
            ms = New IO.MemoryStream(argC)
            brReader = New IO.BinaryReader(ms)
            pts = Nothing

            dX = 0
            dY = 0
            nPartCount = 0

            i = brReader.ReadInt32  ' Shape Type
            brReader.ReadBytes(32)  ' Bounding BOx
            nParts = brReader.ReadInt32 ' Number of Parts
            nPoints = brReader.ReadInt32  ' number of points
            For i = 0 To nParts - 1
                nPartPoints = brReader.ReadInt32  ' part counts
            Next

            ' With a point count of zero this makes an empty array rather than Nothing.
            ReDim pts(0 To nPoints - 1)
            For i = 0 To nPoints - 1
                pt = New PointF
                pt.X = brReader.ReadDouble
                pt.Y = brReader.ReadDouble
                pts(i) = pt
            Next

            brReader.Close()
            ms.Close()
            ms.Dispose()

            Return pts
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Sums the lengths of the segments now in ListView2, locating each row by the index in its Tag
    ''' and parsing every sgeo value with GeoListtoPolyline. Returns 0 for an empty list and -1 if
    ''' any step fails.
    ''' </summary>
    Private Function GetLength() As Double
        Dim nLength As Double
        Dim li As ListViewItem
        Dim dr As DataRow
        Dim nRow As Integer

        Try
            nLength = 0

            For Each li In Me.ListView2.Items
                nRow = CType(li.Tag, Integer)
                dr = m_DS.Tables(0).Rows.Item(nRow)
                nLength += modGeometry.MeasureDistanceLL2(modJaldeLix.GeoListtoPolyline(CStr(dr.Item("sgeo"))))
            Next

            Return nLength
        Catch ex As Exception
            Return -1
        End Try

    End Function

End Class
