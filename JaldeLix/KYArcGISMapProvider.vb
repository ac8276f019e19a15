Imports GMap.NET
Imports GMap.NET.MapProviders

''' <summary>
''' The ArcGIS tile services chosen by g_CustomMap ("imagery", "kentucky base map",
''' "kyaped 2019 6 inch", "tennessee imagery"); any other value gives the Kentucky 2019 imagery.
''' Tiles are asked for at the service's tile/level/row/column address.
''' </summary>
Public Class KYArcGISMapProvider
    Inherits GMapProvider

    Public Shared ReadOnly Instance As New KYArcGISMapProvider

    Private Sub New()
    End Sub

    Public Overrides Function GetTileImage(ByVal pos As GPoint, ByVal zoom As Integer) As PureImage
        Return GetTileImageUsingHttp(MakeTileImageUrl(pos, zoom))
    End Function

    ''' <summary>
    ''' The templates take zoom, y, x, so the zoom 15 tile holding 38, -84.5 (x 8692, y 12639) of the
    ''' KYAPED service ends in "/tile/15/12639/8692".
    ''' </summary>
    Friend Function MakeTileImageUrl(ByVal pos As GPoint, ByVal zoom As Integer) As String
        Dim sTemplate As String
        Select Case g_CustomMap
            Case "imagery"
                sTemplate = g_MapImagery
            Case "kentucky base map"
                sTemplate = g_MapKyBaseMap
            Case "tennessee imagery"
                sTemplate = g_MapTnImagery
            Case Else
                sTemplate = g_MapKYAPED2019
        End Select
        Return String.Format(sTemplate, zoom, pos.Y, pos.X)
    End Function

End Class
