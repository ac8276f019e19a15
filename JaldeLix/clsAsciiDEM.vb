''' <summary>
''' Loads an elevation grid stored as text, together with a sidecar .proj4 file. The grid file has
''' header lines (ncols, nrows, cellsize or dx/dy, xllcorner, yllcorner, nodata_value) followed by
''' one line of values per row. InitializeDem must run first: it parses the header into fields and
''' keeps a lazy line sequence of the file. When the grid has under 12,000,000 cells, it also loads
''' every line both raw and split into tokens. FindMaxMinElevation and the two volume methods scan
''' the tokenised lines, and the volume methods also rebuild the x,y,z text list exposed through
''' XYZ. GetDemValue chooses an in-memory or line-reading lookup depending on whether that full load
''' happened.
''' </summary>
Class clsAsciiDEM

    ''' <summary>
    ''' Lazy line sequence from File.ReadLines, set by InitializeDem and used for header reads and
    ''' for the lookup path that does not need a full load.
    ''' </summary>
    Private m_Dem As IEnumerable(Of String)
    ''' <summary>
    ''' Every file line split on whitespace, header lines included, so index j matches file line j;
    ''' it stays empty unless the full grid was loaded.
    ''' </summary>
    Private m_LDEM As New List(Of String())
    ''' <summary>
    ''' Rows from the last volume calculation, with each counted cell replaced by its difference
    ''' from the base.
    ''' </summary>
    Private m_LVol As New List(Of String())
    ''' <summary>
    ''' Text points from the last volume call; the first entry is the header "x,y,z".
    ''' </summary>
    Private m_XYZ As List(Of String)
    ''' <summary>
    ''' Raw file lines, filled only by a full load; GetDemValue tests this field to choose its path.
    ''' </summary>
    Private m_sDem() As String = Nothing

    Private m_File As String = ""
    Private m_Message As String = ""
    Private m_nCols As Integer
    Private m_nRows As Integer
    ''' <summary>
    ''' The cellsize header value, used as the cell edge in area and coordinate math.
    ''' </summary>
    Private m_nSize As Double
    Private m_llx As Double
    Private m_lly As Double
    Private m_NoData As Double
    ''' <summary>
    ''' The dx header value, assigned only when the header has a dx line; a nonzero value means a
    ''' seven-line header.
    ''' </summary>
    Private m_dx As Double
    Private m_dy As Double
    ''' <summary>
    ''' Cell count, nrows times ncols.
    ''' </summary>
    Private m_dSize As Double
    Private m_proj4 As String = ""
    ''' <summary>
    ''' Starts at the sentinels; after FindMaxMinElevation, X and Y hold map coordinates of the cell
    ''' centre and Z holds the elevation.
    ''' </summary>
    Private m_MaxElev As modJaldeLix.PNT2D
    Private m_MinElev As modJaldeLix.PNT2D

    ''' <summary>
    ''' Nothing until CalculateVolumeNegative or CalculateVolumePositive has run.
    ''' </summary>
    Friend ReadOnly Property XYZ As List(Of String)
        Get
            Return m_XYZ
        End Get
    End Property

    Friend ReadOnly Property MaxElev As modJaldeLix.PNT2D
        Get
            Return m_MaxElev
        End Get
    End Property

    Friend ReadOnly Property MinElev As modJaldeLix.PNT2D
        Get
            Return m_MinElev
        End Get
    End Property

    Friend ReadOnly Property Proj4 As String
        Get
            Return m_proj4
        End Get
    End Property

    Friend ReadOnly Property dSize As Double
        Get
            Return m_dSize
        End Get
    End Property

    Friend ReadOnly Property dy As Double
        Get
            Return m_dy
        End Get
    End Property

    Friend ReadOnly Property dx As Double
        Get
            Return m_dx
        End Get
    End Property

    Friend ReadOnly Property lly As Double
        Get
            Return m_lly
        End Get
    End Property

    Friend ReadOnly Property llx As Double
        Get
            Return m_llx
        End Get
    End Property

    Friend ReadOnly Property nSize As Double
        Get
            Return m_nSize
        End Get
    End Property

    Friend ReadOnly Property nRows As Integer
        Get
            Return m_nRows
        End Get
    End Property

    Friend ReadOnly Property nCols As Integer
        Get
            Return m_nCols
        End Get
    End Property

    Friend ReadOnly Property Message As String
        Get
            Return m_Message
        End Get
    End Property


    ''' <summary>
    ''' Replaces the list contents with six label/value rows; the elevation rows show the 99999999
    ''' sentinels until FindMaxMinElevation has run.
    ''' </summary>
    Friend Sub FillLSV(ByVal argLSV As ListView)
        argLSV.Items.Clear()
        With argLSV
            Dim l As ListViewItem
            l = .Items.Add("Max Z")
            l.SubItems.Add(m_MaxElev.Z.ToString)
            l = .Items.Add("Min Z")
            l.SubItems.Add(m_MinElev.Z.ToString)
            l = .Items.Add("Size")
            l.SubItems.Add(m_nSize.ToString)
            l = .Items.Add("Cols")
            l.SubItems.Add(m_nCols.ToString)
            l = .Items.Add("Rows")
            l.SubItems.Add(m_nRows.ToString)
            l = .Items.Add("Proj4")
            l.SubItems.Add(m_proj4)
        End With
    End Sub

    ''' <summary>
    ''' With argInfoOnly True, only the header and projection are read and m_LDEM is left empty, so
    ''' the scans find no rows.
    ''' </summary>
    Friend Sub InitializeDem(ByVal argFile As String, Optional ByVal argInfoOnly As Boolean = False)

        Dim lNcols As Integer
        Dim lNrows As Integer
        Dim lSize As Double
        Dim lXcoord As Double
        Dim lYcoord As Double
        Dim sName As String
        Dim sExt As String
        Dim ldX As Double
        Dim ldY As Double
        Dim lNoData As Double
        Dim lSize2 As Double
        Dim sLine As String

        ' Sentinels far outside real elevations, so the first counted cell replaces them.
        m_MaxElev.X = -99999999.0#
        m_MaxElev.Y = -99999999.0#
        m_MaxElev.Z = -99999999.0#
        m_MinElev.X = 99999999.0#
        m_MinElev.Y = 99999999.0#
        m_MinElev.Z = 99999999.0#

        Try
            'Get the File Names
            GetFileName(argFile, sName, sExt)

            'Check if the Proj4 is available
            sLine = System.IO.File.ReadAllText(System.IO.Path.ChangeExtension(argFile, ".proj4"))
            ' The .proj4 file is read before the grid; if it is missing or has no "|", the
            ' exception lands in the Catch and the rest of this method is skipped.
            Dim s() As String = sLine.Split("|")
            ' Only the text between the first and second "|" is kept.
            m_proj4 = s(1)

            'Set out DEM variables
            m_File = argFile
            ' ReadLines is lazy, so lines are read only as the sequence is enumerated.
            m_Dem = System.IO.File.ReadLines(argFile)
            m_LDEM.Clear()
            ldX = 0.0
            ldY = 0.0
            Dim lRow As Integer = 6

            'Start Reading the Header
            For j As Integer = 0 To 6
                ' Seven lines are read because a header with dx and dy has seven entries; with a
                ' six-line header the seventh line is the first data row, whose numeric first
                ' token matches no case. The key is the first space-separated token and the value
                ' is the last, so extra spaces between them are tolerated.
                Dim sLine2() As String = m_Dem(j).Split(" ")

                Select Case sLine2(0).ToLower
                    Case "ncols"
                        ' Val reads the leading number and yields 0 for text it cannot parse.
                        lNcols = Val(sLine2(sLine2.Length - 1))
                        m_nCols = lNcols
                    Case "nrows"
                        lNrows = Val(sLine2(sLine2.Length - 1))
                        m_nRows = lNrows
                    Case "cellsize"
                        lSize = Val(sLine2(sLine2.Length - 1))
                        m_nSize = lSize
                    Case "xllcorner"
                        lXcoord = Val(sLine2(sLine2.Length - 1))
                        m_llx = lXcoord
                    Case "yllcorner"
                        lYcoord = Val(sLine2(sLine2.Length - 1))
                        m_lly = lYcoord
                    Case "nodata_value"
                        lNoData = Val(sLine2(sLine2.Length - 1))
                        m_NoData = lNoData
                    Case "dx"
                        ldX = Val(sLine2(sLine2.Length - 1))
                        m_dx = ldX
                    Case "dy"
                        ldY = Val(sLine2(sLine2.Length - 1))
                        m_dy = ldY
                End Select
            Next

            ' This is an Integer multiply of the two header counts: 3000 by 3000 gives 9,000,000
            ' and is loaded, while 4000 by 4000 gives 16,000,000 and is not. A product past
            ' Integer range raises OverflowException, which is reported through the Catch.
            lSize2 = lNrows * lNcols
            m_dSize = lSize2
            'Decide if the DEM fits in Memory
            If Not argInfoOnly Then
                If lSize2 < 12000000 Then

                    ' Both forms are kept: GetDemValue2 reads the header from the raw lines and
                    ' the values from the tokenised rows.
                    m_sDem = System.IO.File.ReadAllLines(argFile)
                    For Each sRow As String In m_Dem
                        ' Split with no arguments splits on whitespace after Trim, and the header
                        ' lines are included.
                        m_LDEM.Add(sRow.Trim.Split.ToArray)
                    Next

                Else
                    ' m_LDEM stays empty here, so the scan and volume methods have no data rows.
                    m_Message = "Unable to load DEM into memory.  Processing will be very slow"
                End If
            End If
        Catch ex As Exception
            ' Failures surface only through Message, which callers must check.
            m_Message = "Error: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Returns the highest nonzero elevation and stores both extremes as map coordinates. It
    ''' returns -1 if no file was initialised or anything in the scan throws, such as indexing an
    ''' empty m_LDEM after an info-only or oversized load.
    ''' </summary>
    Friend Function FindMaxMinElevation() As Double

        Dim lNcols, lNrows As Integer
        Dim lSize As Double
        Dim lXcoord, lYcoord As Double
        Dim ldX, ldY As Double
        Dim lNoData As Double

        m_MaxElev.X = -99999999.0#
        m_MaxElev.Y = -99999999.0#
        m_MaxElev.Z = -99999999.0#
        m_MinElev.X = 99999999.0#
        m_MinElev.Y = 99999999.0#
        m_MinElev.Z = 99999999.0#

        If Not m_Dem Is Nothing Then
            Try
                ldX = 0.0
                ldY = 0.0
                Dim lRow As Integer = 6
                'Begin Reading the Header
                For j As Integer = 0 To 6
                    Dim sModel() As String = m_Dem(j).Split(" ")

                    Select Case sModel(0).ToLower
                        Case "ncols"
                            lNcols = Val(sModel(sModel.Length - 1))
                        Case "nrows"
                            lNrows = Val(sModel(sModel.Length - 1))
                        Case "cellsize"
                            lSize = Val(sModel(sModel.Length - 1))
                        Case "xllcorner"
                            lXcoord = Val(sModel(sModel.Length - 1))
                        Case "yllcorner"
                            lYcoord = Val(sModel(sModel.Length - 1))
                        Case "nodata_value"
                            lNoData = Val(sModel(sModel.Length - 1))
                        Case "dx"
                            ldX = Val(sModel(sModel.Length - 1))
                        Case "dy"
                            ldY = Val(sModel(sModel.Length - 1))
                    End Select
                Next

                If ldX <> 0 Then
                    lRow = 7
                Else
                    ldX = lSize
                    ldY = lSize
                End If
                'Total Rows and Cols
                Dim lRows2 As Integer = lNrows + lRow
                For j As Integer = lRow To (lRows2 - 1)
                    For k As Integer = 0 To lNcols - 1
                        ' Cells whose value is 0, including text that Val cannot parse, take no
                        ' part in the extremes. Until the conversion below, X and Y hold the
                        ' column index and the file line index.
                        If Val(m_LDEM(j)(k)) <> 0 Then
                            If Val(m_LDEM(j)(k)) > m_MaxElev.Z Then
                                m_MaxElev.X = k
                                m_MaxElev.Y = j
                                m_MaxElev.Z = Val(m_LDEM(j)(k))
                            End If
                            If Val(m_LDEM(j)(k)) < m_MinElev.Z Then
                                m_MinElev.X = k
                                m_MinElev.Y = j
                                m_MinElev.Z = Val(m_LDEM(j)(k))
                            End If
                        End If
                    Next
                Next

                Dim lRowNum As Integer = lRows2 - m_MaxElev.Y
                lNcols = m_MaxElev.X
                ' Column index to map X plus half a cell. With cell size 10 and xllcorner 1000,
                ' column 3 gives 30 + 1000 + 5 = 1035.
                m_MaxElev.X = lNcols * lSize + lXcoord + (lSize) / 2.0
                ' Row count times cell size, minus half a cell, gives the row centre: with cell
                ' size 10 and yllcorner 2000, count 1 gives 10 + 2000 - 5 = 2005.
                m_MaxElev.Y = (lRowNum) * lSize + lYcoord - (lSize) / 2.0

                lRowNum = lRows2 - m_MinElev.Y
                lNcols = m_MinElev.X
                m_MinElev.X = lNcols * lSize + lXcoord + (lSize) / 2.0
                m_MinElev.Y = (lRowNum) * lSize + lYcoord - (lSize) / 2.0

                Return m_MaxElev.Z

            Catch ex As Exception
            End Try
        End If

        Return -1

    End Function

    ''' <summary>
    ''' Looks up the token at a map point by opening the file, reading the header, then reopening it
    ''' and reading forward to the target line. It returns "NO DATA" when no file is set, when the
    ''' point falls outside the accepted range, or on any error.
    ''' </summary>
    Private Function SafeGetDemValue2(ByVal argX As Double, ByVal argY As Double) As String

        Dim lX As Double = argX
        Dim lY As Double = argY

        Dim rReader As System.IO.StreamReader
        Dim lddX, lddY As Double
        Dim lXCells, lYCells As Integer
        Dim lXcoord, lYcoord As Double
        Dim ldNoData, lSize As Double

        If m_File <> "" Then
            rReader = New System.IO.StreamReader(m_File)
            Try
                lddX = 0.0#
                lddY = 0.0#
                Dim lHeaderLines As Integer = 6

                For j As Integer = 0 To 6
                    Dim sModel As String = rReader.ReadLine
                    Dim sModel2() As String = sModel.Split(" ")

                    Select Case sModel2(0).ToLower
                        Case "ncols"
                            lXCells = Val(sModel2(sModel2.Length - 1))
                        Case "nrows"
                            lYCells = Val(sModel2(sModel2.Length - 1))
                        Case "cellsize"
                            lSize = Val(sModel2(sModel2.Length - 1))
                        Case "xllcorner"
                            lXcoord = Val(sModel2(sModel2.Length - 1))
                        Case "yllcorner"
                            lYcoord = Val(sModel2(sModel2.Length - 1))
                        Case "nodata_value"
                            ldNoData = Val(sModel2(sModel2.Length - 1))
                        Case "dx"
                            lddX = Val(sModel2(sModel2.Length - 1))
                        Case "dy"
                            lddY = Val(sModel2(sModel2.Length - 1))
                    End Select
                Next

                rReader.Close()
                rReader.Dispose()

                'Locate the Header information
                If lddX <> 0 Then
                    lHeaderLines = 7
                Else
                    lddX = lSize
                    lddY = lSize
                End If

                'Total Rows and Cols
                Dim lRows2 As Integer = lYCells + lHeaderLines
                ' Int floors, so this counts whole rows up from yllcorner.
                Dim lRowNum As Integer = Int((lY - lYcoord) / lddY)
                Dim lColNum As Integer

                If lRowNum > 0 And lRowNum < lYCells Then
                    'Based on Lower Left Coord we can find the appropriate cell number
                    lRowNum = lRows2 - lRowNum

                    'Read to The Row
                    rReader = New System.IO.StreamReader(m_File)
                    ' A second reader starts again from the top, because the first was closed
                    ' after the header.
                    Dim sModel2 As String = ""
                    ' Reading lRowNum + 1 lines leaves sModel2 holding the line at zero-based
                    ' index lRowNum.
                    For j As Integer = 0 To lRowNum
                        sModel2 = rReader.ReadLine
                    Next
                    rReader.Close()
                    rReader.Dispose()

                    Dim sData As String = sModel2.Trim
                    ' Columns are counted by single-space separators after Trim.
                    Dim sModel As String() = sData.Split(" ")

                    ' Int floors the offset from xllcorner, so this is the column whose span
                    ' contains the point.
                    lColNum = Int((lX - lXcoord) / lddX)

                    If lColNum >= 0 And lColNum < lXCells Then
                        Return sModel(lColNum)
                    End If

                End If
                Return "NO DATA"
            Catch ex As Exception
            End Try
        End If
        Return "NO DATA"
    End Function

    ''' <summary>
    ''' Sums cell area times (elevation minus base) over cells below argBase, so the result is
    ''' negative: with cell size 10 (area 100) and base 100, a cell at 97 adds -300. It also
    ''' rebuilds m_LVol and the XYZ list, whose points depend on arg3DOption.
    ''' </summary>
    Friend Function CalculateVolumeNegative(ByVal argBase As Double, ByVal arg3DOption As String) As Double

        m_XYZ = Nothing
        m_XYZ = New List(Of String)
        m_XYZ.Add("x,y,z")

        m_LVol.Clear()
        Dim area As Double
        ' Lines before this index are header; the count becomes 7 when the header carries dx.
        Dim lrowcount As Integer = 6
        Dim lVolume As Double
        Dim lVolr() As String
        Dim lCell As Integer
        Dim lValue, lXcoord, lYcoord As Double

        If dx <> 0 Then
            lrowcount = 7
        End If

        area = m_nSize * m_nSize

        lVolume = 0.0
        Dim rowcount As Integer = 0
        ' m_LDEM holds every file line, so rowcount is the file line index and header rows pass
        ' into m_LVol unchanged.
        For Each sData As String() In m_LDEM
            ReDim lVolr(sData.Length - 1)
            Array.Copy(sData, lVolr, sData.Length)

            lCell = 0
            If rowcount > lrowcount - 1 Then
                For lCell = 0 To lVolr.Length - 1
                    ' Cells are skipped when the token is the literal text NODATA_Value or parses
                    ' to the header nodata value.
                    If sData(lCell) <> "NODATA_Value" AndAlso Val(sData(lCell)) <> m_NoData Then
                        ' The token converts implicitly to Double, and cells holding 0 are then
                        ' left out.
                        lValue = lVolr(lCell)
                        If lValue = 0 Then

                        ElseIf lValue < argBase Then
                            lValue = lValue - argBase
                            lVolume = lVolume + (area * lValue)
                            lVolr(lCell) = lValue.ToString
                            'Write the XYZ
                            lXcoord = lCell * nSize + m_llx + nSize / 2.0
                            ' Same conversion as FindMaxMinElevation: nrows plus header lines
                            ' minus the line index counts rows from the bottom, giving the cell
                            ' centre.
                            lYcoord = (m_nRows + lrowcount - rowcount) * nSize + m_lly - nSize / 2.0
                            Select Case arg3DOption
                                ' HAG 1X writes the height difference and HAG 10X writes ten times
                                ' it.
                                Case "HAG 1X"
                                    m_XYZ.Add(lXcoord.ToString & "," & lYcoord.ToString & "," & lValue.ToString)
                                Case "HAG 10X"
                                    m_XYZ.Add(lXcoord.ToString & "," & lYcoord.ToString & "," & (lValue * 10).ToString)
                                ' Any other option writes two points per cell at the same x,y: the
                                ' original elevation and the base level.
                                Case Else
                                    m_XYZ.Add(lXcoord.ToString & "," & lYcoord.ToString & "," & sData(lCell))
                                    m_XYZ.Add(lXcoord.ToString & "," & lYcoord.ToString & "," & argBase)
                            End Select
                        End If
                    Else
                        'do nothing
                    End If
                Next

                m_LVol.Add(lVolr)
            Else
                m_LVol.Add(lVolr)
            End If
            rowcount = rowcount + 1
        Next
        Return lVolume

    End Function

    ''' <summary>
    ''' Mirror of CalculateVolumeNegative for cells above argBase, so the sum is positive: with cell
    ''' size 5 (area 25) and base 100, a cell at 112 adds 12 * 25 = 300.
    ''' </summary>
    Friend Function CalculateVolumePositive(ByVal argBase As Double, ByVal arg3DOption As String) As Double

        m_XYZ = Nothing
        m_XYZ = New List(Of String)
        m_XYZ.Add("x,y,z")

        m_LVol.Clear()
        Dim area As Double
        Dim lrowcount As Integer = 6
        Dim lVolume As Double
        Dim lVolr() As String
        Dim lCell As Integer
        Dim lValue, lXcoord, lYcoord As Double

        If dx <> 0 Then
            lrowcount = 7
        End If

        area = m_nSize * m_nSize

        lVolume = 0.0
        Dim rowcount As Integer = 0
        For Each sData As String() In m_LDEM
            ReDim lVolr(sData.Length - 1)
            Array.Copy(sData, lVolr, sData.Length)

            lCell = 0
            If rowcount > lrowcount - 1 Then
                For lCell = 0 To lVolr.Length - 1
                    ' Only the literal NODATA_Value text is excluded here; a numeric nodata value
                    ' is compared with argBase like any elevation.
                    If sData(lCell) <> "NODATA_Value" Then
                        lValue = lVolr(lCell)
                        If lValue = 0 Then

                        ElseIf lValue > argBase Then
                            lValue = lValue - argBase
                            lVolume = lVolume + (area * lValue)
                            lVolr(lCell) = lValue.ToString
                            'Write the XYZ
                            lXcoord = lCell * nSize + m_llx + nSize / 2.0
                            lYcoord = (m_nRows + lrowcount - rowcount) * nSize + m_lly - nSize / 2.0
                            Select Case arg3DOption
                                Case "HAG 1X"
                                    m_XYZ.Add(lXcoord.ToString & "," & lYcoord.ToString & "," & lValue.ToString)
                                Case "HAG 10X"
                                    m_XYZ.Add(lXcoord.ToString & "," & lYcoord.ToString & "," & (lValue * 10).ToString)
                                ' Any other option writes only the original elevation, one point
                                ' per cell.
                                Case Else
                                    m_XYZ.Add(lXcoord.ToString & "," & lYcoord.ToString & "," & sData(lCell))
                            End Select
                        End If
                    Else
                        'do nothing
                    End If
                Next

                m_LVol.Add(lVolr)
            Else
                m_LVol.Add(lVolr)
            End If
            rowcount = rowcount + 1
        Next
        Return lVolume

    End Function

    ''' <summary>
    ''' In-memory lookup used after a full load: it parses the header from m_sDem and returns the
    ''' token from m_LDEM for the cell containing the point.
    ''' </summary>
    Private Function GetDemValue2(ByVal argX As Double, ByVal argY As Double) As String

        'fist we have to wonder if the x, y is in the the center of the cell or in the coner of the cell
        Dim lX As Double = argX - nSize / 2.0
        Dim lY As Double = argY - nSize / 2.0

        Dim lddX, lddY As Double
        Dim lXCells, lYCells As Integer
        Dim lXcoord, lYcoord As Double
        Dim ldNoData, lSize As Double

        If m_sDem IsNot Nothing Then
            Try
                lddX = 0.0#
                lddY = 0.0#
                Dim lHeaderLines As Integer = 6

                For j As Integer = 0 To 6
                    Dim sModel As String = m_sDem(j)
                    Dim sModel2() As String = sModel.Split(" ")

                    Select Case sModel2(0).ToLower
                        Case "ncols"
                            lXCells = Val(sModel2(sModel2.Length - 1))
                        Case "nrows"
                            lYCells = Val(sModel2(sModel2.Length - 1))
                        Case "cellsize"
                            lSize = Val(sModel2(sModel2.Length - 1))
                        Case "xllcorner"
                            lXcoord = Val(sModel2(sModel2.Length - 1))
                        Case "yllcorner"
                            lYcoord = Val(sModel2(sModel2.Length - 1))
                        Case "nodata_value"
                            ldNoData = Val(sModel2(sModel2.Length - 1))
                        Case "dx"
                            lddX = Val(sModel2(sModel2.Length - 1))
                        Case "dy"
                            lddY = Val(sModel2(sModel2.Length - 1))
                    End Select
                Next

                'Locate the Header information
                If lddX <> 0 Then
                    lHeaderLines = 7
                Else
                    lddX = lSize
                    lddY = lSize
                End If

                'Total Rows and Cols
                Dim lRows2 As Integer = lYCells + lHeaderLines
                Dim lColNum As Integer
                ' Subtracting half a cell before rounding picks the containing cell: with cell
                ' size 10 and yllcorner 0, y = 14 gives 0.9 and row 1, while y = 9.9 gives 0.49
                ' and row 0. Math.Round rounds halves to even, so y = 10 gives 0.5 and row 0.
                Dim lRowNum As Integer = Math.Round(((lY - lYcoord) / lddY))

                If lRowNum >= 0 And lRowNum < lYCells Then
                    'Based on Lower Left Coord we can find the appropriate cell number
                    lRowNum = lRows2 - (lRowNum)


                    Dim sData As String = m_sDem(lRowNum - 1).Trim
                    Dim sfX As Double = ((lX - lXcoord) / lddX)
                    ' Assigning the Double to an Integer rounds rather than floors, which together
                    ' with the half-cell shift again selects the containing column.
                    lColNum = ((lX - lXcoord) / lddX)
                    ' A column equal to ncols, reached by a point on the right edge, is clamped to
                    ' the last column.
                    If lColNum >= 0 And lColNum <= lXCells Then
                        Dim lCol As Integer = lColNum
                        If lCol = lXCells Then
                            lCol = lCol - 1
                        End If
                        ' m_LDEM indexes the same file lines as m_sDem because it includes the
                        ' header.
                        Return m_LDEM(lRowNum - 1)(lCol)
                    End If
                End If
                Return "NO DATA"
            Catch ex As Exception
            End Try
        End If
        Return "NO DATA"
    End Function

    ''' <summary>
    ''' Lookup over the lazy line sequence, used when the grid was not loaded into memory; the point
    ''' may lie anywhere inside its cell.
    ''' </summary>
    Private Function GetDemValue1(ByVal argX As Double, ByVal argY As Double) As String

        Dim lddX, lddY As Double
        Dim lXCells, lYCells As Integer
        Dim lXcoord, lYcoord As Double
        Dim ldNoData, lSize As Double
        Dim lX As Double = argX
        Dim lY As Double = argY

        If m_Dem IsNot Nothing Then
            Try
                lddX = 0.0#
                lddY = 0.0#
                Dim lHeaderLines As Integer = 6

                For j As Integer = 0 To 6
                    Dim sModel As String = m_Dem(j)
                    Dim sModel2() As String = sModel.Split(" ")

                    Select Case sModel2(0).ToLower
                        Case "ncols"
                            lXCells = Val(sModel2(sModel2.Length - 1))
                        Case "nrows"
                            lYCells = Val(sModel2(sModel2.Length - 1))
                        Case "cellsize"
                            lSize = Val(sModel2(sModel2.Length - 1))
                        Case "xllcorner"
                            lXcoord = Val(sModel2(sModel2.Length - 1))
                        Case "yllcorner"
                            lYcoord = Val(sModel2(sModel2.Length - 1))
                        Case "nodata_value"
                            ldNoData = Val(sModel2(sModel2.Length - 1))
                        Case "dx"
                            lddX = Val(sModel2(sModel2.Length - 1))
                        Case "dy"
                            lddY = Val(sModel2(sModel2.Length - 1))
                    End Select
                Next

                'Locate the Header information
                If lddX <> 0 Then
                    lHeaderLines = 7
                Else
                    lddX = lSize
                    lddY = lSize
                End If

                'Total Rows and Cols
                Dim lRows2 As Integer = lYCells + lHeaderLines
                Dim lColNum As Integer
                ' Floors, so row 0 is the bottom row and is accepted by the test below.
                Dim lRowNum As Integer = Int((lY - lYcoord) / lddY)

                If lRowNum >= 0 And lRowNum < lYCells Then
                    'Based on Lower Left Coord we can find the appropriate cell number
                    lRowNum = lRows2 - (lRowNum)

                    Dim sData As String = m_Dem(lRowNum - 1).Trim
                    Dim sModel As String() = sData.Split(" ")


                    ' The column is taken from a single-space split of the trimmed line, and Int
                    ' floors the offset, so x = 15 with xllcorner 0 and cell size 10 gives column
                    ' 1.
                    lColNum = Int((lX - lXcoord) / lddX)
                    If lColNum >= 0 And lColNum < lXCells Then
                        Return sModel(lColNum)
                    End If
                End If
                Return "NO DATA"
            Catch ex As Exception
            End Try
        End If
        Return "NO DATA"
    End Function

    ''' <summary>
    ''' Uses the in-memory path when InitializeDem loaded the full grid and the line-reading path
    ''' otherwise; both return the raw token or "NO DATA".
    ''' </summary>
    Friend Function GetDemValue(ByVal argX As Double, ByVal argY As Double) As String
        If m_sDem Is Nothing Then
            Return GetDemValue1(argX, argY)
        Else
            Return GetDemValue2(argX, argY)
        End If
    End Function
End Class
