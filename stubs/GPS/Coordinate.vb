' Stand-in for the GPS coordinate library (it can't be had here): a latitude or longitude in decimal
' degrees. Hands nothing on.
Namespace GPS

    Public Enum CoordinateType
        Latitude
        Longitude
    End Enum

    Public Class Coordinate

        Private ReadOnly m_Value As Decimal
        Private ReadOnly m_Type As CoordinateType

        Public Sub New(ByVal value As Decimal, ByVal type As CoordinateType)
            m_Value = value
            m_Type = type
        End Sub

        ''' <summary>The coordinate in decimal degrees (north and east positive).</summary>
        Public Function GetDecimalCoordinate() As Decimal
            Return m_Value
        End Function

    End Class

End Namespace
