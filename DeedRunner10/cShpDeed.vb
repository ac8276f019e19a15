' Exports a Deed as a shapefile pair: a .shp with geometry records and a .shx index, opened as
' file numbers 1 and 2. Each public Write…FromDeedRunner method deletes and reopens both files,
' then calls one record writer. The writers produce either the whole deed as one record, one
' two-point record per deed call, or one point record per corner. WriteShapeFileMainHeader then
' fills in the 100-byte headers, using the record count and total length the writer left in
' m_RecNum and m_TotalFileSize. Integers the format stores big-endian are written little-endian
' with FilePut, read back as four characters, and rewritten in reverse by LittleToBigSHP or
' LittleToBigSHX.
Option Compare Text
Imports Microsoft.VisualBasic.Compatibility

Friend Class cShpDeed

    Private m_VCShapeLayer As Short
    Private m_RecNum As Integer
    Private m_FileSize As Integer
    Private m_ShapePath As String
    Private m_ShapeName As String
    Private m_ShapeType As Integer
    Private m_NumPoints As Integer
    Private m_NumParts As Integer
    Private m_Part As Integer
    ''' <summary>
    ''' Single point buffer reused for every vertex; each FilePut of a point advances the write
    ''' position by 16 bytes in this code.
    ''' </summary>
    Private m_nPoints As PNT2D
    ''' <summary>
    ''' One-based write position in the .shp; 101 is byte 100, the first byte after the main header.
    ''' Each record writer resets it and advances it record by record, and WriteShapeFileMainHeader
    ''' reuses it for header offsets.
    ''' </summary>
    Private m_BytePosition As Integer
    ''' <summary>
    ''' One-based write position in the .shx; each record adds eight bytes there: the record's word
    ''' offset, then its content length.
    ''' </summary>
    Private m_BytePositionSHX As Integer
    Private m_Canvas As Object
    Private m_ListBox As Object
    Private m_LabelcMin As Object
    Private m_LabelcMax As Object
    Private m_ProgressBar As Object
    Private m_DataBaseSource As Object
    Private m_DataBaseTarget As Object
    ''' <summary>
    ''' Four-character buffer for the byte reversal: an Integer just written is read back into it,
    ''' and its characters are rewritten in reverse order.
    ''' </summary>
    Private m_BigInteger As New VB6.FixedLengthString(4)
    Private m_FileCode As Integer
    Private m_TargetPath As String
    Private m_TargetName As String
    Private m_Version As Integer
    Private m_ContentLength As Integer
    ''' <summary>
    ''' Sum over all records, in 16-bit words, of the 4-word record header plus the content length;
    ''' the main header adds 50 words for itself.
    ''' </summary>
    Private m_TotalFileSize As Integer
    ''' <summary>
    ''' Divisor applied to every coordinate on output; starting at 1 leaves coordinates unchanged
    ''' until a factor is set.
    ''' </summary>
    Private m_Conversion As Double = 1
    Private m_Deed As Deed

    Public WriteOnly Property Deed As Deed
        Set(ByVal value As Deed)
            m_Deed = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the database conterol
    ''' </summary>
    Public WriteOnly Property DBSource() As Control
        Set(ByVal value As Control)
            m_DataBaseSource = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the database conterol
    ''' </summary>
    Public WriteOnly Property DBTarget() As Control
        Set(ByVal value As Control)
            m_DataBaseTarget = value
        End Set
    End Property

    Public WriteOnly Property FileSize() As Integer
        Set(ByVal value As Integer)
            m_FileSize = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the conversion factor
    ''' </summary>
    Public WriteOnly Property Conversion_Renamed() As Integer
        Set(ByVal value As Integer)
            ' Only whole numbers can arrive here although the field is Double; each record writer
            ' replaces any factor above 12 with 39.37 before dividing.
            m_Conversion = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the listbox control name
    ''' </summary>
    Public WriteOnly Property ListBox() As Object
        Set(ByVal value As Object)
            m_ListBox = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the label control name for the lower limit of the progressbar
    ''' </summary>
    Public WriteOnly Property LabelcMin() As Object
        Set(ByVal value As Object)
            m_LabelcMin = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the label control name for the Upper limit of the progressbar
    ''' </summary>
    Public WriteOnly Property LabelcMax() As Object
        Set(ByVal value As Object)
            m_LabelcMax = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the progress bar control name
    ''' </summary>
    Public WriteOnly Property ProgressBar() As Control
        Set(ByVal value As Control)
            m_ProgressBar = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the VC shape layer
    ''' </summary>
    Public WriteOnly Property ShapeLayer() As Short
        Set(ByVal value As Short)
            m_VCShapeLayer = value
        End Set
    End Property

    ''' <summary>
    ''' Shapefilename
    ''' </summary>
    Public WriteOnly Property ShapeName() As String
        Set(ByVal value As String)
            m_ShapeName = value
        End Set
    End Property

    ''' <summary>
    ''' Shapefile path
    ''' </summary>
    Public WriteOnly Property ShapePath() As String
        Set(ByVal value As String)
            m_ShapePath = value
        End Set
    End Property

    ''' <summary>
    ''' Shapefile path
    ''' </summary>
    Public WriteOnly Property TargetPath() As String
        Set(ByVal value As String)
            ' Joined directly with TargetName and the extension, so it must end with a directory
            ' separator to name a file inside that directory.
            m_TargetPath = value
        End Set
    End Property

    Public Property ShapeType() As Integer
        Get
            Return m_ShapeType
        End Get
        Set(ByVal value As Integer)
            ' Written into every record and both headers without any check, so it must match the
            ' record layout of the writer that is called; WriteArcsToShape closes the outline only
            ' when it is 5.
            m_ShapeType = value
        End Set
    End Property

    Public WriteOnly Property database() As System.Windows.Forms.Control
        Set(ByVal value As System.Windows.Forms.Control)
            Dim db As Object = value
        End Set
    End Property

    Public WriteOnly Property Canvas() As Object
        Set(ByVal value As Object)
            m_Canvas = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the deedrunner target name
    ''' </summary>
    Public WriteOnly Property TargetName() As String
        Set(ByVal value As String)
            m_TargetName = value
        End Set
    End Property


    ''' <summary>
    ''' Rewrites the four bytes at position in the .shx in reverse order: character 4 of Big goes to
    ''' position and character 1 to position+3. For example, the count 1, written as 01 00 00 00,
    ''' becomes 00 00 00 01. position is left unchanged despite ByRef.
    ''' </summary>
    Private Sub LittleToBigSHX(ByRef position As Integer, ByRef Big As String)
        Dim i As Integer
        Dim Mid_t As String
        For i = 0 To 3
            Mid_t = Mid(Big, 4 - i, 1)
            FilePut(2, Mid_t, position + i)
        Next
    End Sub

    ''' <summary>
    ''' Writes one two-point record per deed call, bounded by that call's own extent. The points go
    ''' first, 56 bytes past the record start, after room for the 8-byte header, the type, the
    ''' 32-byte box, the two counts and one part index. The header fields are then filled in front
    ''' of the points. Each record is 88 bytes, so m_TotalFileSize grows by 44 words per call.
    ''' </summary>
    Private Sub WriteDeedCallToShape(ByRef Deed As Deed)
        Dim nRec As DeedCall
        Dim nBytesPos As Integer
        Dim min As PNT2D
        Dim max As PNT2D
        Dim i As Short

        ' Any factor above 12 becomes 39.37, so a factor of 100 divides by 39.37 while 12 is kept
        ' as is.
        If m_Conversion > 12 Then m_Conversion = 39.37
        m_NumParts = 1
        m_Part = 0
        ' Reset so the count and total describe only this export, since the header is computed
        ' from them.
        m_RecNum = 0
        m_TotalFileSize = 0
        m_BytePosition = 101
        m_BytePositionSHX = 101

        For Each nRec In Deed.DeedCalls
            Dim ext As Rectangle = nRec.Extent

            min.X = ext.rectLeft
            min.Y = ext.rectBottom
            max.X = ext.rectRight
            max.Y = ext.rectTop

            nBytesPos = m_BytePosition + 56
            m_RecNum = m_RecNum + 1

            i = 2
            m_NumPoints = i

            m_nPoints.X = nRec.BegPnt.X / m_Conversion
            m_nPoints.Y = nRec.BegPnt.Y / m_Conversion
            Debug.Print(m_nPoints.X & m_nPoints.Y)
            FilePut(1, m_nPoints, nBytesPos)
            nBytesPos = nBytesPos + 16

            m_nPoints.X = nRec.endPnt.X / m_Conversion
            m_nPoints.Y = nRec.endPnt.Y / m_Conversion
            Debug.Print(m_nPoints.X & m_nPoints.Y)
            FilePut(1, m_nPoints, nBytesPos)
            nBytesPos = nBytesPos + 16
            ' Content length in 16-bit words is 24 for the type, box, counts and single part index
            ' (48 bytes), plus 8 per point (16 bytes). Two points give 40 words.
            m_ContentLength = ((m_NumPoints * 8) + 24)
            'accumulate file length for main file header record
            m_TotalFileSize = m_TotalFileSize + 4 + m_ContentLength
            ' The record number fills the first four bytes of the record header and is then
            ' flipped to big-endian in place.
            FilePut(1, m_RecNum, m_BytePosition)
            FileGet(1, m_BigInteger.Value, m_BytePosition)
            LittleToBigSHP(m_BytePosition, m_BigInteger.Value)

            ' Word offset of this record from the file start, stored in the .shx index. The first
            ' record, at position 101, gives (101-1)/2 = 50, and the next, at 189, gives 94. Every
            ' record length is even, so the division is exact.
            Dim rn As Integer = (m_BytePosition - 1) / 2

            'saving now the index for the shx file
            FilePut(2, rn, m_BytePositionSHX)
            FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
            LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)
            'END saving now the index for the shx file

            m_BytePosition = m_BytePosition + 4
            m_BytePositionSHX = m_BytePositionSHX + 4

            FilePut(1, m_ContentLength, m_BytePosition)
            FileGet(1, m_BigInteger.Value, m_BytePosition)
            LittleToBigSHP(m_BytePosition, m_BigInteger.Value)
            'saving now the content length for the shx file
            FilePut(2, m_ContentLength, m_BytePositionSHX)
            FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
            LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)
            'END saving now the index for the shx file

            m_BytePosition = m_BytePosition + 4
            ' The remaining fields stay little-endian: type, box (min as left/bottom, max as
            ' right/top), part count, point count and part index 0.
            FilePut(1, m_ShapeType, m_BytePosition)
            min.X = min.X / m_Conversion
            min.Y = min.Y / m_Conversion
            max.X = max.X / m_Conversion
            max.Y = max.Y / m_Conversion
            m_BytePosition = m_BytePosition + 4
            FilePut(1, min, m_BytePosition)
            m_BytePosition = m_BytePosition + 16
            FilePut(1, max, m_BytePosition)
            m_BytePosition = m_BytePosition + 16
            FilePut(1, m_NumParts, m_BytePosition)
            m_BytePosition = m_BytePosition + 4
            FilePut(1, m_NumPoints, m_BytePosition)
            m_BytePosition = m_BytePosition + 4
            FilePut(1, m_Part, m_BytePosition)
            ' Jumps past the points written earlier, so the next record starts right after them.
            m_BytePosition = nBytesPos
            ' Steps past the content length just stored, completing this record's 8-byte index
            ' entry.
            m_BytePositionSHX = m_BytePositionSHX + 4
        Next
    End Sub

    ''' <summary>
    ''' Writes one point record per corner. Each record is 28 bytes: an 8-byte header, a 4-byte
    ''' type, and one 16-byte point at record start + 12, with no box or part fields. Content length
    ''' is 1*8+2 = 10 words, so each corner adds 14 words, and three corners give a .shp length of
    ''' 3*14+50 = 92 words.
    ''' </summary>
    Private Sub WriteDeedCornerToShape(ByRef Deed As Deed)
        Dim nRec As Corner
        Dim nBytesPos As Integer
        Dim i As Short

        If m_Conversion > 12 Then m_Conversion = 39.37
        m_NumParts = 1
        m_Part = 0
        m_RecNum = 0
        m_TotalFileSize = 0
        m_BytePosition = 101
        m_BytePositionSHX = 101

        For Each nRec In Deed.Corners
            nBytesPos = m_BytePosition + 12
            m_RecNum = m_RecNum + 1

            i = 1
            m_NumPoints = i

            m_nPoints.X = nRec.Point.X / m_Conversion
            m_nPoints.Y = nRec.Point.Y / m_Conversion
            Debug.Print(m_nPoints.X & m_nPoints.Y)
            FilePut(1, m_nPoints, nBytesPos)
            nBytesPos = nBytesPos + 16

            m_ContentLength = ((m_NumPoints * 8) + 2)
            'accumulate file length for main file header record
            m_TotalFileSize = m_TotalFileSize + 4 + m_ContentLength
            FilePut(1, m_RecNum, m_BytePosition)
            FileGet(1, m_BigInteger.Value, m_BytePosition)
            LittleToBigSHP(m_BytePosition, m_BigInteger.Value)

            ' Word offset as in the call writer; corners sit 14 words apart, so the offsets run
            ' 50, 64, 78 and onward.
            Dim rn As Integer = (m_BytePosition - 1) / 2

            'saving now the index for the shx file
            FilePut(2, rn, m_BytePositionSHX)
            FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
            LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)
            'END saving now the index for the shx file

            m_BytePosition = m_BytePosition + 4
            m_BytePositionSHX = m_BytePositionSHX + 4
            FilePut(1, m_ContentLength, m_BytePosition)
            FileGet(1, m_BigInteger.Value, m_BytePosition)
            LittleToBigSHP(m_BytePosition, m_BigInteger.Value)
            'saving now the content length for the shx file
            FilePut(2, m_ContentLength, m_BytePositionSHX)
            FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
            LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)
            'END saving now the index for the shx file

            m_BytePosition = m_BytePosition + 4
            FilePut(1, m_ShapeType, m_BytePosition)
            m_BytePosition = nBytesPos
            m_BytePositionSHX = m_BytePositionSHX + 4
        Next
    End Sub

    ''' <summary>
    ''' Writes the whole deed as a single record: every deed point in order, bounded by the deed
    ''' extent, as one part starting at index 0. The point count is final only after the loop, so
    ''' the points go out first at record start + 56 and the header fields follow.
    ''' </summary>
    Private Sub WriteArcsToShape()
        Dim nBytesPos As Integer
        Dim ext As Rectangle
        Dim min As PNT2D
        Dim max As PNT2D
        Dim nPointsCount As Short
        Dim cntrPnt As Point2d

        If m_Conversion > 12 Then m_Conversion = 39.37
        m_NumParts = 1
        m_Part = 0
        m_RecNum = 0
        m_TotalFileSize = 0
        m_BytePosition = 101
        m_BytePositionSHX = 101

        ext = m_Deed.Extent
        min.X = ext.rectLeft
        min.Y = ext.rectBottom
        max.X = ext.rectRight
        max.Y = ext.rectTop

        nBytesPos = m_BytePosition + 56
        m_RecNum = m_RecNum + 1

        ' Points are written only when the deed has any.
        nPointsCount = m_Deed.DeedPoints.Count
        If nPointsCount > 0 Then
            m_NumPoints = nPointsCount
            For Each cntrPnt In m_Deed.DeedPoints
                m_nPoints.X = cntrPnt.X / m_Conversion
                m_nPoints.Y = cntrPnt.Y / m_Conversion
                Debug.Print(m_nPoints.X & m_nPoints.Y)
                FilePut(1, m_nPoints, nBytesPos)
                nBytesPos = nBytesPos + 16
            Next

            ' For shape type 5 the beginning point of the POB call is appended, so the outline
            ' closes. Four deed points then give five stored points and a content length of 5*8+24
            ' = 64 words.
            If m_ShapeType = 5 Then
                m_NumPoints = m_NumPoints + 1 'add the last point

                'Add the last record
                m_nPoints.X = m_Deed.POB.BegPnt.X / m_Conversion
                m_nPoints.Y = m_Deed.POB.BegPnt.Y / m_Conversion

                FilePut(1, m_nPoints, nBytesPos)
                nBytesPos = nBytesPos + 16
            End If
        End If

        m_ContentLength = ((m_NumPoints * 8) + 24)
        'accumulate file length for main file header record
        m_TotalFileSize = m_TotalFileSize + 4 + m_ContentLength
        FilePut(1, m_RecNum, m_BytePosition)
        FileGet(1, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHP(m_BytePosition, m_BigInteger.Value)

        ' This is the only record and it follows the header directly, so the offset here is always
        ' 50.
        Dim rn As Integer = (m_BytePosition - 1) / 2

        'saving now the index for the shx file
        FilePut(2, rn, m_BytePositionSHX)
        FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
        LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)
        'END saving now the index for the shx file

        m_BytePosition = m_BytePosition + 4
        m_BytePositionSHX = m_BytePositionSHX + 4
        FilePut(1, m_ContentLength, m_BytePosition)
        FileGet(1, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHP(m_BytePosition, m_BigInteger.Value)
        'saving now the content length for the shx file
        FilePut(2, m_ContentLength, m_BytePositionSHX)
        FileGet(2, m_BigInteger.Value, m_BytePositionSHX)
        LittleToBigSHX(m_BytePositionSHX, m_BigInteger.Value)
        'END saving now the index for the shx file

        m_BytePosition = m_BytePosition + 4
        FilePut(1, m_ShapeType, m_BytePosition)
        min.X = min.X / m_Conversion
        min.Y = min.Y / m_Conversion
        max.X = max.X / m_Conversion
        max.Y = max.Y / m_Conversion
        m_BytePosition = m_BytePosition + 4
        FilePut(1, min, m_BytePosition)
        m_BytePosition = m_BytePosition + 16
        FilePut(1, max, m_BytePosition)
        m_BytePosition = m_BytePosition + 16
        FilePut(1, m_NumParts, m_BytePosition)
        m_BytePosition = m_BytePosition + 4
        FilePut(1, m_NumPoints, m_BytePosition)
        m_BytePosition = m_BytePosition + 4
        FilePut(1, m_Part, m_BytePosition)
        m_BytePosition = nBytesPos
        m_BytePositionSHX = m_BytePositionSHX + 4
    End Sub

    ''' <summary>
    ''' Exports the whole deed as one record; reached through WriteShapeFromDeedRunner.
    ''' </summary>
    Private Sub WriteShpFileFromDeedRunner()
        ' File number 1 is always the .shp and 2 the .shx. Every helper writes by these fixed
        ' numbers. Binary mode does not truncate, so files left by an earlier export of the same
        ' name are removed first.
        IO.File.Delete(m_TargetPath & m_TargetName & ".shp")
        IO.File.Delete(m_TargetPath & m_TargetName & ".shx")
        FileOpen(1, m_TargetPath & m_TargetName & ".shp", OpenMode.Binary)
        FileOpen(2, m_TargetPath & m_TargetName & ".shx", OpenMode.Binary)

        WriteArcsToShape()

        ' The header comes last because it needs m_RecNum and m_TotalFileSize from the record
        ' writer.
        WriteShapeFileMainHeader()
        FileClose()
        ' Beep signals that the export has finished.
        Beep()

    End Sub

    ''' <summary>
    ''' Exports each deed call as its own two-point record, using the same delete, open, write and
    ''' header sequence.
    ''' </summary>
    Public Sub WriteCallsFromDeedRunner()
        IO.File.Delete(m_TargetPath & m_TargetName & ".shp")
        IO.File.Delete(m_TargetPath & m_TargetName & ".shx")
        FileOpen(1, m_TargetPath & m_TargetName & ".shp", OpenMode.Binary)
        FileOpen(2, m_TargetPath & m_TargetName & ".shx", OpenMode.Binary)

        WriteDeedCallToShape(m_Deed)

        WriteShapeFileMainHeader()
        FileClose()
        Beep()

    End Sub

    ''' <summary>
    ''' Exports each corner as its own point record, using the same sequence.
    ''' </summary>
    Public Sub WriteCornersFromDeedRunner()
        IO.File.Delete(m_TargetPath & m_TargetName & ".shp")
        IO.File.Delete(m_TargetPath & m_TargetName & ".shx")
        FileOpen(1, m_TargetPath & m_TargetName & ".shp", OpenMode.Binary)
        FileOpen(2, m_TargetPath & m_TargetName & ".shx", OpenMode.Binary)

        WriteDeedCornerToShape(m_Deed)

        WriteShapeFileMainHeader()
        FileClose()
        Beep()

    End Sub

    ''' <summary>
    ''' Writes bytes 1 to 100 of both files after the records exist. The two headers share the file
    ''' code, version, shape type and bounding box, and differ only in the length field. Header
    ''' slots never written keep the zeros put down first. It closes every open file at the end, so
    ''' it must run after the record writer.
    ''' </summary>
    Private Sub WriteShapeFileMainHeader()
        Dim fs As New VB6.FixedLengthString(1)
        Dim i As Integer
        Dim x As Integer

        Dim min As PNT2D
        Dim max As PNT2D

        fs.Value = vbNullChar
        ' Zeros the header area of both files; records begin at position 101, so nothing already
        ' written is overwritten.
        For i = 1 To 100
            FilePut(1, fs.Value, i)
            FilePut(2, fs.Value, i)
        Next

        'Now store the Shpfile header
        Dim ext As Rectangle = m_Deed.Extent
        min.X = ext.rectLeft
        min.Y = ext.rectBottom
        max.X = ext.rectRight
        max.Y = ext.rectTop

        ' 9994 is the shapefile file code, stored big-endian at byte 0 of each file.
        x = 9994
        ' The .shp length in 16-bit words is the record total plus 50 words for this header. With
        ' one call record, that is 44+50 = 94 words, or 188 bytes.
        i = m_TotalFileSize + 50

        m_BytePosition = 1
        FilePut(1, x, m_BytePosition)
        FileGet(1, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHP(m_BytePosition, m_BigInteger.Value)

        'saving now the main body for the shx file
        FilePut(2, x, m_BytePosition)
        FileGet(2, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHX(m_BytePosition, m_BigInteger.Value)
        'END saving now the main body for the shx file


        m_BytePosition = 25
        FilePut(1, i, m_BytePosition)
        FileGet(1, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHP(m_BytePosition, m_BigInteger.Value)

        'saving now the main body for the shx file
        i = (m_RecNum * 4) + 50
        FilePut(2, i, m_BytePosition)
        FileGet(2, m_BigInteger.Value, m_BytePosition)
        LittleToBigSHX(m_BytePosition, m_BigInteger.Value)
        'END saving now the main body for the shx file

        m_BytePosition = 29
        m_Version = 1000
        ' Version stays little-endian at byte 28, unlike the two length fields above.
        FilePut(1, m_Version, m_BytePosition)
        FilePut(2, m_Version, m_BytePosition)
        ' Written without a position, so it lands right after the version, at byte 32 in each
        ' file.
        FilePut(1, m_ShapeType)
        FilePut(2, m_ShapeType)

        ' The box always uses the whole deed's extent, divided by m_Conversion as already adjusted
        ' by the record writer.
        min.X = min.X / m_Conversion
        min.Y = min.Y / m_Conversion
        max.X = max.X / m_Conversion
        max.Y = max.Y / m_Conversion
        Debug.Print(VB6.TabLayout(min.X, min.Y, max.X, max.Y))
        ' Position 37 is byte 36, holding Xmin and Ymin; position 53 is byte 52, holding Xmax and
        ' Ymax.
        m_BytePosition = 37
        FilePut(1, min, m_BytePosition)
        FilePut(2, min, m_BytePosition)
        m_BytePosition = 53
        FilePut(1, max, m_BytePosition)
        FilePut(2, max, m_BytePosition)
        ' With no arguments this closes every file opened with FileOpen, not only numbers 1 and 2.
        FileClose()
    End Sub

    ''' <summary>
    ''' Same byte reversal as LittleToBigSHX, but applied to the .shp, file number 1.
    ''' </summary>
    Private Sub LittleToBigSHP(ByRef position As Integer, ByRef Big As String)
        Dim i As Integer
        Dim Mid_t As String
        For i = 0 To 3
            Mid_t = Mid(Big, 4 - i, 1)
            FilePut(1, Mid_t, position + i)
        Next
    End Sub

    ''' <summary>
    ''' Public entry point for the single-record export of the whole deed.
    ''' </summary>
    Public Sub WriteShapeFromDeedRunner()
        WriteShpFileFromDeedRunner()
    End Sub

End Class
