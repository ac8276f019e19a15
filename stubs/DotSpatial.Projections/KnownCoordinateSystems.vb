' Stand-in for DotSpatial.Projections.KnownCoordinateSystems (the library can't be had here).
' Only the systems the program names: NAD83, NAD83 HARN and WGS84 geographic, and the three NAD83
' Kentucky state plane zones in US survey feet (EPSG 2246, 2247, 3089). Each is a PROJ.4 string read
' by ProjectionInfo.FromProj4String, whose maths ProjNET does.
Namespace DotSpatial.Projections

    Public NotInheritable Class KnownCoordinateSystems
        Public Shared ReadOnly Geographic As New GeographicCategories.GeographicSystems
        Public Shared ReadOnly Projected As New ProjectedCategories.ProjectedSystems
    End Class

End Namespace

Namespace DotSpatial.Projections.GeographicCategories

    Public Class GeographicSystems
        Public ReadOnly NorthAmerica As New NorthAmerica
        Public ReadOnly World As New World
    End Class

    Public Class NorthAmerica
        Public ReadOnly NorthAmericanDatum1983 As ProjectionInfo = ProjectionInfo.FromProj4String("+proj=longlat +ellps=GRS80 +datum=NAD83 +no_defs")
        Public ReadOnly NorthAmerican1983HARN As ProjectionInfo = ProjectionInfo.FromProj4String("+proj=longlat +ellps=GRS80 +towgs84=0,0,0,0,0,0,0 +no_defs")
    End Class

    Public Class World
        Public ReadOnly WGS1984 As ProjectionInfo = ProjectionInfo.FromProj4String("+proj=longlat +ellps=WGS84 +datum=WGS84 +no_defs")
    End Class

End Namespace

Namespace DotSpatial.Projections.ProjectedCategories

    Public Class ProjectedSystems
        Public ReadOnly StatePlaneNad1983Feet As New StatePlaneNad1983Feet
    End Class

    Public Class StatePlaneNad1983Feet
        ' x_0 and y_0 are metres, as always in PROJ.4: 500000.0001016001 m is 1640416.667 US survey feet.
        Public ReadOnly NAD1983StatePlaneKentuckyFIPS1600Feet As ProjectionInfo = ProjectionInfo.FromProj4String(
            "+proj=lcc +lat_1=37.08333333333334 +lat_2=38.66666666666666 +lat_0=36.33333333333334 +lon_0=-85.75 +x_0=1500000 +y_0=999999.9998983998 +ellps=GRS80 +datum=NAD83 +units=us-ft +no_defs")
        Public ReadOnly NAD1983StatePlaneKentuckyNorthFIPS1601Feet As ProjectionInfo = ProjectionInfo.FromProj4String(
            "+proj=lcc +lat_1=37.96666666666667 +lat_2=38.96666666666667 +lat_0=37.5 +lon_0=-84.25 +x_0=500000.0001016001 +y_0=0 +ellps=GRS80 +datum=NAD83 +units=us-ft +no_defs")
        Public ReadOnly NAD1983StatePlaneKentuckySouthFIPS1602Feet As ProjectionInfo = ProjectionInfo.FromProj4String(
            "+proj=lcc +lat_1=36.73333333333333 +lat_2=37.93333333333333 +lat_0=36.33333333333334 +lon_0=-85.75 +x_0=500000.0001016001 +y_0=500000.0001016001 +ellps=GRS80 +datum=NAD83 +units=us-ft +no_defs")
    End Class

End Namespace
