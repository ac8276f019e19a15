' Stand-in for MapSync.GeoLib.Convert (the library can't be had here). It writes the GeoJSON geometry
' text that the program stores in the "geojson" column, from a point or from the program's geometry
' XML (<X>..</X><Y>..</Y> pairs, as PointstoXML2 writes them). Lines and polygons also carry their
' label point (the midpoint or centroid the caller passes) as a "center" member. The XML numbers are
' read as the program writes and reads them (CDbl, current culture). Hands nothing on.
Imports System.Globalization
Imports System.Text
Imports System.Xml

Namespace MapSync.GeoLib

    Public NotInheritable Class Convert

        ''' <summary>{"type":"Point","coordinates":[x,y]}</summary>
        Public Shared Function PointToJson(ByVal x As Double, ByVal y As Double) As String
            Return "{""type"":""Point"",""coordinates"":" & Position(x, y) & "}"
        End Function

        ''' <summary>{"type":"LineString","coordinates":[[x,y],...],"center":[x,y]}</summary>
        Public Shared Function PolylineToJson(ByVal centerX As Double, ByVal centerY As Double, ByVal geometryXml As String) As String
            Return "{""type"":""LineString"",""coordinates"":" & Positions(ReadPoints(geometryXml), False) &
                ",""center"":" & Position(centerX, centerY) & "}"
        End Function

        ''' <summary>{"type":"Polygon","coordinates":[[[x,y],...]],"center":[x,y]}; the ring is closed.</summary>
        Public Shared Function PolygonToJson(ByVal centerX As Double, ByVal centerY As Double, ByVal geometryXml As String) As String
            Return "{""type"":""Polygon"",""coordinates"":[" & Positions(ReadPoints(geometryXml), True) &
                "],""center"":" & Position(centerX, centerY) & "}"
        End Function

        Private Shared Function ReadPoints(ByVal geometryXml As String) As List(Of Double())
            Dim points As New List(Of Double())
            Dim x As Double
            Using reader As New XmlTextReader(New IO.StringReader(geometryXml))
                While reader.Read()
                    If reader.NodeType <> XmlNodeType.Element Then Continue While
                    If reader.Name = "X" Then
                        x = CDbl(reader.ReadString())
                    ElseIf reader.Name = "Y" Then
                        points.Add(New Double() {x, CDbl(reader.ReadString())})
                    End If
                End While
            End Using
            Return points
        End Function

        Private Shared Function Positions(ByVal points As List(Of Double()), ByVal closeRing As Boolean) As String
            If closeRing AndAlso points.Count > 0 Then
                Dim first() As Double = points(0)
                Dim last() As Double = points(points.Count - 1)
                If first(0) <> last(0) OrElse first(1) <> last(1) Then points.Add(first)
            End If
            Dim sb As New StringBuilder("[")
            For i As Integer = 0 To points.Count - 1
                If i > 0 Then sb.Append(",")
                sb.Append(Position(points(i)(0), points(i)(1)))
            Next
            Return sb.Append("]").ToString
        End Function

        Private Shared Function Position(ByVal x As Double, ByVal y As Double) As String
            Return "[" & x.ToString("R", CultureInfo.InvariantCulture) & "," & y.ToString("R", CultureInfo.InvariantCulture) & "]"
        End Function

    End Class

End Namespace
