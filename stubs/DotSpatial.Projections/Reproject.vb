' Stand-in for DotSpatial.Projections.Reproject (the library can't be had here).
' ReprojectPoints hands each point to ProjNET (NuGet ProjNET 2.0.0) transformations between the two
' coordinate systems. Geographic values are degrees, longitude first. As in PROJ.4, a datum shift is
' made only when both systems name a datum; otherwise longitude/latitude pass between them unchanged.
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations

Namespace DotSpatial.Projections

    Public NotInheritable Class Reproject

        ''' <summary>
        ''' Reprojects numPoints points in place, from point startIndex on. xy holds them interleaved
        ''' (x0, y0, x1, y1, ...); z (one value a point, or Nothing) is left as it is.
        ''' </summary>
        Public Shared Sub ReprojectPoints(ByVal xy() As Double, ByVal z() As Double, ByVal source As ProjectionInfo,
                                          ByVal dest As ProjectionInfo, ByVal startIndex As Integer, ByVal numPoints As Integer)
            Dim factory As New CoordinateTransformationFactory
            Dim steps As New List(Of ICoordinateTransformation)
            If source.HasDatum AndAlso dest.HasDatum Then
                steps.Add(factory.CreateFromCoordinateSystems(source.CoordinateSystem, dest.CoordinateSystem))
            Else
                ' Unproject to the source's own longitude/latitude, then project with the destination's.
                If TypeOf source.CoordinateSystem Is ProjectedCoordinateSystem Then
                    Dim pcs As ProjectedCoordinateSystem = CType(source.CoordinateSystem, ProjectedCoordinateSystem)
                    steps.Add(factory.CreateFromCoordinateSystems(pcs, pcs.GeographicCoordinateSystem))
                End If
                If TypeOf dest.CoordinateSystem Is ProjectedCoordinateSystem Then
                    Dim pcs As ProjectedCoordinateSystem = CType(dest.CoordinateSystem, ProjectedCoordinateSystem)
                    steps.Add(factory.CreateFromCoordinateSystems(pcs.GeographicCoordinateSystem, pcs))
                End If
            End If
            For i As Integer = startIndex To startIndex + numPoints - 1
                Dim point() As Double = {xy(2 * i), xy(2 * i + 1)}
                For Each transform As ICoordinateTransformation In steps
                    point = transform.MathTransform.Transform(point)
                Next
                xy(2 * i) = point(0)
                xy(2 * i + 1) = point(1)
            Next
        End Sub

    End Class

End Namespace
