' Stand-in for the GeoidHeightsDotNet library (it can't be had here). It reads the EGM96 15-minute
' geoid grid egm96_15.gtx that Debian's proj-data package installs (/usr/share/proj), or one found
' beside the program or under $PROJ_DATA / $PROJ_LIB, and interpolates it bilinearly.
Imports System.IO

Namespace GeoidHeightsDotNet

    Public Class GeoidHeights

        Private Const GridName As String = "egm96_15.gtx"

        Private Shared m_Lock As New Object
        Private Shared m_Heights() As Single
        Private Shared m_LatOrigin, m_LonOrigin, m_LatStep, m_LonStep As Double
        Private Shared m_Rows, m_Columns As Integer

        ''' <summary>The EGM96 geoid height above the WGS84 ellipsoid, in metres, at lat/lon in degrees.</summary>
        Public Shared Function undulation(ByVal lat As Double, ByVal lon As Double) As Double
            LoadGrid()
            ' Rows run south to north and columns west to east; longitude wraps around the globe.
            Dim r As Double = Math.Min(Math.Max((lat - m_LatOrigin) / m_LatStep, 0), m_Rows - 1)
            Dim c As Double = (lon - m_LonOrigin) / m_LonStep
            c -= Math.Floor(c / m_Columns) * m_Columns
            Dim r0 As Integer = Math.Min(CInt(Math.Floor(r)), m_Rows - 2)
            Dim c0 As Integer = CInt(Math.Floor(c)) Mod m_Columns
            Dim c1 As Integer = (c0 + 1) Mod m_Columns
            Dim fr As Double = r - r0
            Dim fc As Double = c - Math.Floor(c)
            Dim south As Double = m_Heights(r0 * m_Columns + c0) * (1 - fc) + m_Heights(r0 * m_Columns + c1) * fc
            Dim north As Double = m_Heights((r0 + 1) * m_Columns + c0) * (1 - fc) + m_Heights((r0 + 1) * m_Columns + c1) * fc
            Return south * (1 - fr) + north * fr
        End Function

        ''' <summary>Reads the grid once: a 40-byte big-endian header, then rows of big-endian floats.</summary>
        Private Shared Sub LoadGrid()
            SyncLock m_Lock
                If m_Heights IsNot Nothing Then Exit Sub
                Dim folders As New List(Of String) From {AppDomain.CurrentDomain.BaseDirectory}
                For Each variable As String In {"PROJ_DATA", "PROJ_LIB"}
                    If Environment.GetEnvironmentVariable(variable) <> "" Then folders.Add(Environment.GetEnvironmentVariable(variable))
                Next
                folders.Add("/usr/share/proj")
                Dim path As String = folders.Select(Function(f) System.IO.Path.Combine(f, GridName)).FirstOrDefault(Function(p) File.Exists(p))
                If path Is Nothing Then Throw New FileNotFoundException("EGM96 geoid grid not found (install Debian's proj-data)", GridName)

                Dim bytes() As Byte = File.ReadAllBytes(path)
                m_LatOrigin = BigEndianDouble(bytes, 0)
                m_LonOrigin = BigEndianDouble(bytes, 8)
                m_LatStep = BigEndianDouble(bytes, 16)
                m_LonStep = BigEndianDouble(bytes, 24)
                m_Rows = BigEndianInteger(bytes, 32)
                m_Columns = BigEndianInteger(bytes, 36)
                Dim heights(m_Rows * m_Columns - 1) As Single
                For i As Integer = 0 To heights.Length - 1
                    heights(i) = BitConverter.ToSingle(Reversed(bytes, 40 + 4 * i, 4), 0)
                Next
                m_Heights = heights
            End SyncLock
        End Sub

        Private Shared Function BigEndianDouble(ByVal bytes() As Byte, ByVal offset As Integer) As Double
            Return BitConverter.ToDouble(Reversed(bytes, offset, 8), 0)
        End Function

        Private Shared Function BigEndianInteger(ByVal bytes() As Byte, ByVal offset As Integer) As Integer
            Return BitConverter.ToInt32(Reversed(bytes, offset, 4), 0)
        End Function

        Private Shared Function Reversed(ByVal bytes() As Byte, ByVal offset As Integer, ByVal count As Integer) As Byte()
            Dim part(count - 1) As Byte
            Array.Copy(bytes, offset, part, 0, count)
            If BitConverter.IsLittleEndian Then Array.Reverse(part)
            Return part
        End Function

    End Class

End Namespace
