Imports GMap.NET
Imports GMap.NET.MapProviders

''' <summary>
''' Tiles from a local XYZ tile folder, laid out folder\zoom\x\y.png. The folder comes from the
''' GalveRioLocalProvider environment variable ("File://" and the folder) that frmZMap sets for
''' the user when a folder of xyz_tiles is chosen.
''' </summary>
Public Class GalveRioLocalMapProvider
    Inherits GMapProvider

    Public Shared ReadOnly Instance As New GalveRioLocalMapProvider

    Private Sub New()
    End Sub

    Public Overrides Function GetTileImage(ByVal pos As GPoint, ByVal zoom As Integer) As PureImage
        Return GetTileImageUsingHttp(MakeTileImageUrl(pos, zoom))
    End Function

    ''' <summary>
    ''' The variable is set at User scope, which the running process does not see in its own
    ''' environment, so it is read from there; tile (x 3, y 5) at zoom 4 of File://c:\tiles gives
    ''' "File://c:\tiles/4/3/5.png".
    ''' </summary>
    Friend Function MakeTileImageUrl(ByVal pos As GPoint, ByVal zoom As Integer) As String
        Dim sRoot As String = System.Environment.GetEnvironmentVariable("GalveRioLocalProvider", EnvironmentVariableTarget.User)
        Return sRoot & "/" & zoom.ToString & "/" & pos.X.ToString & "/" & pos.Y.ToString & ".png"
    End Function

End Class
