''' <summary>
''' Groups entries under string names. m_List holds each name once, and m_IndexList holds one
''' IndexPoints at the same position, so adds must keep the two lists aligned. IndexPoints keeps
''' five parallel lists (point, row, geometry, min and max), each growing by one element per
''' AddPoint call and read back through a shared position.
''' </summary>
Friend Class clsGsIndex
    ''' <summary>
    ''' Every AddtoGsIndex call overwrites this with its argType, so it reflects the most recent
    ''' add, not one value per name.
    ''' </summary>
    Private m_GeometryType As String = "point"
    Private m_List As New List(Of String)
    Private m_IndexList As New List(Of IndexPoints)


    Friend Property GeometryType As String
        Get
            Return m_GeometryType
        End Get
        Set(value As String)
            m_GeometryType = value
        End Set
    End Property


    Friend ReadOnly Property IndexList As List(Of String)
        Get
            IndexList = m_List
        End Get
    End Property

    ''' <summary>
    ''' Looks up the name with case-sensitive IndexOf; an unknown name gives -1, and indexing with
    ''' -1 throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend Function GetGsIndex(argName As String) As IndexPoints
        Dim idx As Integer = m_List.IndexOf(argName)
        Return m_IndexList(idx)
    End Function
    Friend Sub AddtoGsIndex(argName As String, argPnt2d As PNT2D, argRow As Integer, argMin As PNT2D, argMax As PNT2D, Optional argType As String = "point", Optional argGeometry As String = "")
        m_GeometryType = argType
        Dim idx As Integer = m_List.IndexOf(argName)

        ' A known name appends to its existing group; a new name is added to m_List and given a
        ' fresh IndexPoints in the same step, keeping both lists at the same length.
        If idx >= 0 Then
            m_IndexList.Item(idx).AddPoint(argPnt2d, argRow, argMin, argMax, argGeometry)
        Else
            m_List.Add(argName)
            Dim tmp As New IndexPoints
            tmp.AddPoint(argPnt2d, argRow, argMin, argMax, argGeometry)
            m_IndexList.Add(tmp)
        End If
    End Sub
End Class

Friend Class IndexPoints
    Private m_Points As New List(Of PNT2D)
    Private m_Used As Boolean()
    Private m_Row As New List(Of Integer)
    Private m_Geometry As New List(Of String)
    Private m_min As New List(Of PNT2D)
    Private m_max As New List(Of PNT2D)

    Friend ReadOnly Property Points As List(Of PNT2D)
        Get
            Return m_Points
        End Get
    End Property

    Friend Function GetRowfromIndex(argIndex As Integer) As Integer
        Return m_Row(argIndex)
    End Function
    Friend Function GetGeometryfromIndex(argIndex As Integer) As String
        Return m_Geometry(argIndex)
    End Function

    Friend Function GetMinfromIndex(argIndex As Integer) As PNT2D
        Return m_min(argIndex)
    End Function
    Friend Function GetMaxfromIndex(argIndex As Integer) As PNT2D
        Return m_max(argIndex)
    End Function

    ''' <summary>
    ''' Appends to all five lists together, so position i in each refers to the same entry read by
    ''' GetRowfromIndex, GetGeometryfromIndex, GetMinfromIndex and GetMaxfromIndex.
    ''' </summary>
    Friend Sub AddPoint(argPnt As PNT2D, argRow As Integer, argMin As PNT2D, argMax As PNT2D, Optional argGeometry As String = "")
        m_Points.Add(argPnt)
        m_Row.Add(argRow)
        m_Geometry.Add(argGeometry)
        m_min.Add(argMin)
        m_max.Add(argMax)
    End Sub
End Class
