Imports GMap.NET

Partial Module modJaldeLix

    ''' <summary>
    ''' One map point as a PNT2D: X is the longitude and Y the latitude.
    ''' </summary>
    Friend Function ConvertPointLatLngToPNT2D(ByVal argPoint As PointLatLng) As PNT2D
        Dim newPnt As PNT2D
        newPnt.X = argPoint.Lng
        newPnt.Y = argPoint.Lat
        Return newPnt
    End Function

End Module
