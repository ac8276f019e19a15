''' <summary>
''' Kinds of feature that CalculateAddress collects near a point.
''' </summary>
Friend Enum GsFeatureTypes
    Intersection
    Place
    RoadSegment
End Enum

''' <summary>
''' A feature found near a point by CalculateAddress: an intersection or place (X1, Y1) or a road
''' segment (X1, Y1 to X2, Y2).
''' </summary>
Friend Class clsXGFeature
    Friend Property ID As Integer
    Friend Property FullName As String = ""
    Friend Property LayerName As String = ""
    Friend Property MUIDG As String = ""
    Friend Property Type As GsFeatureTypes
    Friend Property X1 As Double
    Friend Property X2 As Double
    Friend Property Y1 As Double
    Friend Property Y2 As Double
End Class
