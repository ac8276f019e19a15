' Imports point features into a two-table dataset. JsontoList and JsontoList2 turn GeoJSON into a
' type, a flat coordinate list and property text for each feature, GetXMLStringValue pulls tagged
' values out of layer records, and CoordinatesToPoints pairs numbers into points. Each Process
' function works in the same order: it gathers attribute names minus a fixed set of reserved
' names, builds the dataset from them, writes each feature's attributes and then its geometry
' fields, keeps each feature's lower and upper corners, and finally adds the layer row, whose
' bounding rectangle is made from those corners. The readers differ in which records get a row,
' and in whether an error ends in Nothing, in a partly filled dataset or in an exception to the
' caller.
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports System.IO
Imports System.Xml
Imports System.Data
Imports Newtonsoft.Json
Imports Newtonsoft.Json.linq
Imports Newtonsoft.Json.JsonSerializer


''' <summary>
''' Turns GeoJSON, CSV and XML layer files into the dataset made by BuildGseXMLDataset2. Each
''' Process function fills table 0 with one row per imported feature, then adds a single layer row
''' to table 1. The dataset is held in m_DS, which every Process call reassigns. When a GeoJSON or
''' CSV import fails inside its Try, Nothing is returned.
''' </summary>
Class clsQGISXML
    ''' <summary>
    ''' Holds the dataset of the latest Process call, and is what that call returns. The JSON and
    ''' CSV readers set it to Nothing in their Catch. After an uncaught failure in one of the XML
    ''' readers, it still points at the partly filled dataset.
    ''' </summary>
    Dim m_DS As DataSet = Nothing
    ''' <summary>
    ''' Whole text of the last file read by ProcessXML, after its &lt;GsLayer&gt; tags were
    ''' replaced. No other method here reads or writes it.
    ''' </summary>
    Dim m_Raw As String = ""

    ''' <summary>
    ''' Splits a flat comma list and reads the items in pairs as X then Y, sizing the array to half
    ''' the item count. "1.5,2.5,3.5,4.5" gives four items, so result(0 To 1) holds (1.5,2.5) and
    ''' (3.5,4.5). An empty or odd-length list throws inside the loop: three items round CInt(1.5)
    ''' to 2 slots, and the second pass then reads item 3, which does not exist.
    ''' </summary>
    Private Function CoordinatesToPoints(ByVal argXY As String) As PNT2D()
        Dim str As String = argXY
        Dim strary() As String = str.Split(",")
        Dim result(0 To CInt(strary.Length / 2) - 1) As PNT2D
        Dim n As Integer = 0
        Dim pt As PNT2D
        For i As Integer = 0 To strary.Length - 1 Step 2
            ' The assignments themselves convert each text item to a number, so a non-numeric item
            ' throws here.
            pt.X = strary(i)
            pt.Y = strary(i + 1)
            result(n) = pt
            n = n + 1
        Next

        Return result
    End Function
    ''' <summary>
    ''' Reads a GeoJSON file into one geo_json entry per feature, holding its geometry type, its
    ''' coordinates as a flat comma list and its properties as "name : value" pieces joined by
    ''' commas. Only the parse is guarded: invalid JSON leaves the function without setting a
    ''' result, so the caller gets Nothing, while an error reading the file still reaches the
    ''' caller. A feature that lacks geometry, a type, coordinates or properties is dropped by the
    ''' per-feature Try, and the remaining features are still read.
    ''' </summary>
    Friend Function JsontoList2(argFile As String) As List(Of geo_json)

        'https://www.newtonsoft.com/jsonstudio
        Dim strData As String = argFile
        Dim Readinone As Boolean = False
        Dim mgeo_json As New List(Of geo_json)
        Dim x As String
        Dim jCoordinates As Object
        Const const_geometry As String = "geometry"
        Const const_coordinates As String = "coordinates"
        Const const_properties As String = "properties"

        Dim type As String
        Dim coordinates As String
        Dim properties As String
        Dim strJSON As String
        'Read the json into a string
        strJSON = IO.File.ReadAllText(strData)

        'Parse the string into a JSON object
        Dim jObject As Newtonsoft.Json.Linq.JObject
        Try
            jObject = Newtonsoft.Json.Linq.JObject.Parse(strJSON)
        Catch ex As Exception
            Exit Function
        End Try

        ' The features array is taken as the last member of the root object, not looked up by
        ' name. In {"type":"FeatureCollection","features":[...]} Last is the features property,
        ' its one child is the array, and the array's children are the feature objects. A file
        ' whose last member is something else, such as a bbox written after features, is read from
        ' that member instead.
        Dim FeatureCollection As Newtonsoft.Json.Linq.JToken = jObject.Last
        Dim Features As List(Of Newtonsoft.Json.Linq.JToken) = FeatureCollection.Children.ToList()
        ' Children on the list is the Newtonsoft extension that collects the children of every
        ' token in it, which steps from the array token down to its elements.
        Dim FeatureList As List(Of Newtonsoft.Json.Linq.JToken) = Features.Children.ToList()
        Dim aCount As Integer = 0
        Dim json_geo As geo_json
        For Each xObj In FeatureList

            aCount += 1

            Try
                ' SelectToken gives Nothing when a key is absent, so a later call on that result
                ' throws and the Catch below drops the feature.
                jCoordinates = xObj.SelectToken(const_geometry)

                ' The type is kept as written, for example "Polygon". The Process functions
                ' compare it lowercased.
                type = jCoordinates.SelectToken("type").ToString
                coordinates = jCoordinates.SelectToken(const_coordinates).ToString

                ' properties becomes the indented JSON text of the properties object, spread over
                ' several lines with each name and each text value in quotes.
                properties = xObj.SelectToken(const_properties).ToString 'as string
                ' ToString gives indented JSON, so spaces, line breaks, quotes and every bracket
                ' are removed. [[1.5,2.5],[3.5,4.5]] becomes "1.5,2.5,3.5,4.5". Ring and part
                ' boundaries of polygons and multi-geometries are not kept: all their positions
                ' end up in one flat sequence. Positions must hold exactly two numbers, because
                ' CoordinatesToPoints reads the list in pairs.
                coordinates = coordinates.Replace(" ", "")
                coordinates = coordinates.Replace("""", "")
                coordinates = coordinates.Replace(vbCrLf, "")
                coordinates = coordinates.Replace("[", "")
                coordinates = coordinates.Replace("]", "")

                ' All three fields are set on every pass before Add, so nothing from the previous
                ' feature carries into this entry.
                json_geo.geometry = coordinates
                json_geo.type = type

                Dim str As String = properties
                ' These steps turn the indented text of {"name":"A","n":1} into "name :  A ,   n :
                ' 1". Line breaks go, each quote becomes a space, the outer braces are trimmed,
                ' and then the surrounding spaces are trimmed. ProcessJSON2 later splits this on
                ' commas and colons and trims each part, so a comma or colon inside a property
                ' value splits that value apart.
                properties = properties.Replace(vbCrLf, "")
                properties = properties.Replace("""", " ")
                properties = properties.Trim("{")
                properties = properties.Trim("}")
                properties = properties.Trim(" ")
                json_geo.properties = properties

                mgeo_json.Add(json_geo)
            Catch ex As Exception

            End Try
        Next

        ' Dropped features are simply absent, so the list can be shorter than the file's feature
        ' count, or empty.
        Return mgeo_json


    End Function

    ''' <summary>
    ''' Reads the same file shape as JsontoList2, but with no Try. A missing file, invalid JSON, or
    ''' a feature without geometry, coordinates or properties throws to the caller. Property text is
    ''' also prepared differently: commas inside quoted text values become underscores before the
    ''' quotes are removed, so "A,B" arrives as A_B and the comma split in ProcessJSON leaves it
    ''' whole.
    ''' </summary>
    Friend Function JsontoList(argFile As String) As List(Of geo_json)

        'https://www.newtonsoft.com/jsonstudio
        Dim strData As String = argFile
        Dim Readinone As Boolean = False
        Dim mgeo_json As New List(Of geo_json)
        Dim x As String
        Dim jCoordinates As Object
        Const const_geometry As String = "geometry"
        Const const_coordinates As String = "coordinates"
        Const const_properties As String = "properties"

        Dim type As String
        Dim coordinates As String
        Dim properties As String
        Dim strJSON As String
        'Read the json into a string
        strJSON = IO.File.ReadAllText(strData)

        'Parse the string into a JSON object
        Dim jObject As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(strJSON)
        ' The chain below assumes that the root object's last member holds the array of features,
        ' as in JsontoList2.
        Dim FeatureCollection As Newtonsoft.Json.Linq.JToken = jObject.Last
        Dim Features As List(Of Newtonsoft.Json.Linq.JToken) = FeatureCollection.Children.ToList()
        Dim FeatureList As List(Of Newtonsoft.Json.Linq.JToken) = Features.Children.ToList()
        Dim aCount As Integer = 0
        Dim json_geo As geo_json
        For Each xObj In FeatureList

            aCount += 1
            ' A feature without usable geometry makes one of these calls act on Nothing, and the
            ' exception leaves the whole function.
            jCoordinates = xObj.SelectToken(const_geometry)
            With jCoordinates
                type = jCoordinates.SelectToken("type").ToString
                coordinates = jCoordinates.SelectToken(const_coordinates).ToString

            End With

            properties = xObj.SelectToken(const_properties).ToString
            ' This is the same flattening as in JsontoList2: every bracket goes, so rings and
            ' parts merge into one list of numbers that is read in pairs.
            coordinates = coordinates.Replace(" ", "")
            coordinates = coordinates.Replace("""", "")
            coordinates = coordinates.Replace(vbCrLf, "")
            coordinates = coordinates.Replace("[", "")
            coordinates = coordinates.Replace("]", "")

            json_geo.geometry = coordinates
            json_geo.type = type


            'test properties
            properties = properties.Replace(vbCrLf, "")
            ' Scans the raw property text for a colon followed, one or two characters later, by a
            ' quote, which marks a text value. It records the positions of commas met while
            ' reading on from there to the quote ending the value, for the underscore swap below.
            Dim chars As Char() = properties.ToArray
            ' Positions of commas found inside text values. Each one is overwritten in place
            ' further down.
            Dim CommaCheck As New List(Of Integer)
            Dim goodCommas As New List(Of Integer)
            ' Reset for each character. It becomes 1 once a quote directly followed by a comma is
            ' met, which is taken as the end of the text value.
            Dim quoteCnt As Integer = 0
            Dim j As Integer
            ' For {  "name": "A,B",  "n": 1}, the colon after name is followed by a space and then
            ' a quote, so the inner scan starts. It passes the opening quote, records the comma
            ' between A and B, and stops at the closing quote because a comma follows it, so the
            ' separator after the value is not recorded. The colon after n is followed by a space
            ' and 1, so nothing is scanned there.
            For i As Integer = 0 To chars.Length - 1
                quoteCnt = 0
                If chars(i) = ":" Then

                    If chars(i + 1) = """"c Or chars(i + 2) = """"c Then
                        '  have value after ":"                      get comma that follows
                        For j = i To chars.Length - 1
                            ' A quote followed by a comma ends the value. The last value in the
                            ' object has no comma after its closing quote, so for that value the
                            ' scan runs on to the end of the text and records any commas it meets
                            ' there.
                            If chars(j) = """"c Then

                                If chars(j + 1) = "," Then
                                    quoteCnt = quoteCnt + 1
                                End If
                            End If
                            If quoteCnt < 1 Then
                                If chars(j) = "," Then
                                    CommaCheck.Add(j)
                                End If
                            Else
                                Exit For
                            End If

                        Next
                        ' VB lets the loop body change a For counter. Moving i to where the inner
                        ' scan stopped makes the outer loop resume after the scanned value, so
                        ' colons inside that value are not examined again.
                        i = j
                    End If
                End If

            Next

            ' Each comma is replaced by exactly one underscore, so the string length never changes
            ' and the positions recorded for later commas stay valid.
            If CommaCheck.Count > 0 Then
                For Each ix As Integer In CommaCheck

                    properties = properties.Remove(ix, 1)
                    properties = properties.Insert(ix, "_")
                Next
            End If
            ' Here the quotes are removed outright, where JsontoList2 turns them into spaces, so
            ' the example above ends as "name: A_B,  n: 1". The last Replace clears braces left
            ' inside the text, such as those of a nested object.
            properties = properties.Replace("""", "")
            properties = properties.Trim("{")
            properties = properties.Trim("}")
            properties = properties.Trim(" ")
            properties = properties.Replace("}", "")
            json_geo.properties = properties
            mgeo_json.Add(json_geo)
        Next

        Return mgeo_json


    End Function
    ''' <summary>
    ''' Reads the first ten characters as whole seconds since the start of 1970 and returns that
    ''' instant in local time. A 13-digit millisecond value such as "0000000060123" keeps
    ''' "0000000060", which is 60 seconds, so its last three digits are dropped. A shorter string is
    ''' used whole, and non-numeric text makes CDbl throw. The start value has Kind Unspecified,
    ''' which ToLocalTime treats as UTC.
    ''' </summary>
    Public Function GPSTimestampToDateTime(strUnixTime As String) As DateTime
        Dim dtmInitialTime As DateTime
        Dim intUnixTime As Double

        intUnixTime = CDbl(Left(strUnixTime, 10))
        dtmInitialTime = New DateTime(1970, 1, 1, 0, 0, 0, 0)
        dtmInitialTime = dtmInitialTime.AddSeconds(intUnixTime)
        GPSTimestampToDateTime = dtmInitialTime.ToLocalTime()
    End Function
    ''' <summary>
    ''' Builds the dataset from a GeoJSON file read by JsontoList2. Columns come from the first
    ''' feature's property names; a later feature's other properties get a text column. Only
    ''' features whose type matches the first feature's type, ignoring case, get a row. Any
    ''' exception inside the Try ends the import, including a Nothing or empty feature list, and
    ''' Nothing is returned.
    ''' </summary>
    Friend Function ProcessJSON2(argFile As String) As DataSet


        Dim fPath As String
        Dim fName As String
        Dim geomType As String
        GetFileName(argFile, fPath, fName)
        'fields 
        'geometry
        'type
        'properties
        'set columns

        Dim geo As List(Of geo_json)
        Dim layerdef As DataRow

        ' JsontoList2 runs outside the Try, so an error reading the file reaches the caller
        ' instead of producing Nothing.
        geo = JsontoList2(argFile)

        Try


            Dim strProps() As String
            Dim col() As String
            Dim PropList As New List(Of String)
            Dim ValueList As New List(Of String)

            ' pnt_extents collects each kept feature's upper corner and pttmin its lower corner,
            ' and the layer row's extent is built from them at the end. Both arrays get one slot
            ' per feature read.
            Dim pnt_extents() As PNT2D
            Dim pttmax As PNT2D
            Dim pttmin() As PNT2D

            ReDim pttmin(0 To geo.Count - 1)
            ReDim pnt_extents(0 To geo.Count - 1)

            'use 1st record to get properties
            strProps = geo(0).properties.Split(",")

            Dim tmp() As String
            ' Each "name : value" piece from the first feature yields one trimmed column name. In
            ' the JsontoList2 format, "name :  A" splits into "name " and "  A". A piece without a
            ' colon makes tmp(1) throw, its text is written to the debug output, and the loop goes
            ' on.
            For Each pcol As String In strProps


                tmp = pcol.Split(":")

                Try
                    Dim mm As String = tmp(0).ToLower
                    PropList.Add(tmp(0).Trim)
                    ValueList.Add(tmp(1).Trim)

                Catch ex As Exception
                    Debug.WriteLine(tmp(0))
                End Try

            Next

            Dim PropListToXML As New List(Of String)
            'reduce to something that is manageable
            For Each prop As String In PropList

                ' Names the loops below fill from geometry, plus muid_g, are compared lowercased
                ' and kept out of the list handed to BuildGseXMLDataset2. A property called X1,
                ' for example, is not passed on as a column name.
                Select Case prop.ToLower
                    Case "muid_g", "x1", "y1", "minx", "maxx", "miny",
                         "maxy", "m_arc", "m_arctype", "geometry",
                         "geometrytype", "gslength", "gsarea", "flagreview",
                      "geocnt"
                    Case Else
                        PropListToXML.Add(prop)
                End Select
            Next

            ' BuildGseXMLDataset2 receives plain property names here, while the XML readers pass
            ' "name^(type)^length" strings.
            m_DS = BuildGseXMLDataset2(PropListToXML)

            ' Counts the kept features, so idx - 1 is the current feature's slot in the extent
            ' arrays.
            Dim idx As Integer = 0
            Dim ftype As String = ""
            For Each xObj In geo
                If ftype = "" Then
                    ftype = xObj.type.ToLower
                End If
                If xObj.type.ToLower = ftype.ToLower Then
                    layerdef = m_DS.Tables(0).Rows.Add
                    ' The two lists are reused: they are cleared for each feature and rebuilt from
                    ' that feature's own properties, so the values written belong to this feature
                    ' and not to the first one.
                    PropList.Clear()
                    ValueList.Clear()
                    ' A property name that is not among the first feature's columns gets a text
                    ' column before the row assignment below.
                    strProps = xObj.properties.Split(",")
                    For Each pcol As String In strProps

                        col = pcol.Split(":")
                        Try
                            Dim mm As String = col(0).ToLower
                            PropList.Add(col(0).Trim)
                            ValueList.Add(col(1).Trim)

                        Catch ex As Exception
                            Debug.WriteLine(col(0))
                        End Try
                    Next
                    idx = idx + 1
                    For i = 0 To PropList.Count - 1
                        'load into row
                        If Not m_DS.Tables(0).Columns.Contains(PropList(i)) Then m_DS.Tables(0).Columns.Add(PropList(i))
                        ' A property named timestamp, in any case, goes through
                        ' GPSTimestampToDateTime and is stored as the text CStr gives for that
                        ' local time, which follows the current culture's date format.
                        If PropList(i).ToLower = "timestamp" Then
                            layerdef(PropList(i)) = CStr(GPSTimestampToDateTime(ValueList(i)))
                        Else
                            layerdef(PropList(i)) = ValueList(i)
                        End If
                    Next

                    ' Geometry fields are written after the property values. If a property shares
                    ' a name with one of them, such as a differently cased x1, the geometry value
                    ' is the one that stays in the row.
                    Dim results = CoordinatesToPoints(xObj.geometry)
                    ' A kept type outside these lists, such as multipoint, still gets its row and
                    ' property values but no geometry fields.
                    Select Case xObj.type.ToLower
                        Case "point"

                            ' Only the first position is used, so for a point x1, y1 and all four
                            ' bounds are that one position.
                            Dim x1 As Double = results(0).X
                            Dim y1 As Double = results(0).Y
                            layerdef("x1") = x1
                            layerdef("y1") = y1
                            layerdef("minx") = x1
                            layerdef("maxx") = x1
                            layerdef("miny") = y1
                            layerdef("maxy") = y1
                            Dim ppnt As PNT2D
                            ppnt.X = x1
                            ppnt.Y = y1

                            pnt_extents(idx - 1) = ppnt
                            pttmin(idx - 1) = ppnt

                            layerdef("geometrytype") = "point"
                            geomType = "point"
                            layerdef("gslength") = 0
                            layerdef("gsarea") = 0
                            layerdef("flagreview") = 0
                            layerdef("geocnt") = 0
                            layerdef("m_arc") = ""
                            layerdef("m_arctype") = ""
                        Case "polygon", "multipolygon"
                            ' Because the rings were merged, the points passed to PointstoXML2,
                            ' FindCentroid2, MeasureDistanceLL2 and GetArea2LL2 include those of
                            ' holes and extra parts as one sequence. x1 and y1 hold the
                            ' FindCentroid2 result.
                            Dim gxml As String = ""
                            Dim xy2mgr As New clsToByteArray
                            gxml = xy2mgr.PointstoXML2(results, "polygon")
                            Dim cntd As PNT2D = FindCentroid2(results)
                            layerdef("x1") = cntd.X
                            layerdef("y1") = cntd.Y
                            ' GetMaxXY's result is saved in pnt_extents and GetMinXY's in pttmin,
                            ' so the layer extent at the end is taken over these per-feature
                            ' corners rather than over every vertex.
                            cntd = xy2mgr.GetMaxXY(results)
                            pnt_extents(idx - 1) = cntd
                            layerdef("maxx") = cntd.X
                            layerdef("maxy") = cntd.Y
                            cntd = xy2mgr.GetMinXY(results)
                            layerdef("minx") = cntd.X
                            layerdef("miny") = cntd.Y
                            pttmin(idx - 1) = cntd
                            layerdef.Item("geometrytype") = "polygon"
                            geomType = "polygon"
                            layerdef("gslength") = MeasureDistanceLL2(results)
                            layerdef("gsarea") = GetArea2LL2(results)
                            layerdef("flagreview") = 0
                            ' geocnt stores the number of positions in the merged sequence, while
                            ' points store 0.
                            layerdef("geocnt") = results.Length
                            layerdef("m_arc") = ""
                            layerdef("m_arctype") = ""
                            layerdef.Item("geometry") = gxml
                        ' Line features follow the polygon steps but are written with the polyline
                        ' tag. x1 and y1 again come from FindCentroid2.
                        Case "polyline", "linestring", "multilinestring"
                            Dim gxml As String = ""
                            Dim xy2mgr As New clsToByteArray
                            gxml = xy2mgr.PointstoXML2(results, "polyline")
                            Dim cntd As PNT2D = FindCentroid2(results)
                            layerdef("x1") = cntd.X
                            layerdef("y1") = cntd.Y
                            cntd = xy2mgr.GetMaxXY(results)
                            pnt_extents(idx - 1) = cntd
                            layerdef("maxx") = cntd.X
                            layerdef("maxy") = cntd.Y
                            cntd = xy2mgr.GetMinXY(results)
                            layerdef("minx") = cntd.X
                            layerdef("miny") = cntd.Y
                            pttmin(idx - 1) = cntd
                            layerdef.Item("geometrytype") = "polyline"
                            geomType = "polyline"
                            layerdef("gslength") = MeasureDistanceLL2(results)
                            layerdef("gsarea") = MeasureDistanceLL2(results)
                            layerdef("flagreview") = 0
                            layerdef("geocnt") = results.Length
                            layerdef("m_arc") = ""
                            layerdef("m_arctype") = ""
                            layerdef.Item("geometry") = gxml

                    End Select
                End If
            Next
            'create layer object
            layerdef = m_DS.Tables(1).Rows.Add
            ' The layer row is written once, after all features, because its extent depends on
            ' every feature's corners.
            layerdef.Item("projection") = "Geographic"
            layerdef.Item("minimumzoom") = 1
            layerdef.Item("maximumzoom") = 19
            layerdef.Item("sdate") = DateTime.Now
            ' geomType is whichever of point, polygon or polyline the last feature handled by the
            ' branches above set.
            layerdef.Item("geometrytype") = geomType
            layerdef.Item("MaxDrawFeatures") = 500
            ' Uses the caption of the first column of the table named gslayer, so a column
            ' captioned name gives "Search by NAME".
            layerdef.Item("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
            layerdef.Item("Description") = "GeoSearch Layer"
            layerdef.Item("connectionstring") = "'"

            layerdef.Item("table") = ""
            layerdef.Item("xsourcefield") = ""
            layerdef.Item("ysourcefield") = ""
            layerdef.Item("allowodbcedit") = 0
            layerdef.Item("allowxmledit") = 0
            Dim xy As New clsToByteArray
            ' The layer's maxx and maxy come from GetMaxXY over the features' upper corners, and
            ' its minx and miny from GetMinXY over their lower corners.
            pttmax = xy.GetMaxXY(pnt_extents)
            layerdef.Item("maxx") = pttmax.X
            layerdef.Item("maxy") = pttmax.Y
            pttmax = xy.GetMinXY(pttmin)
            layerdef.Item("miny") = pttmax.Y
            layerdef.Item("minx") = pttmax.X

            ' The corners are listed minx,miny then minx,maxy then maxx,maxy then maxx,miny,
            ' walking round the box: minx 1, miny 2, maxx 5 and maxy 7 give (1,2), (1,7), (5,7),
            ' (5,2). The values are read back from the row, so they are the ones just stored
            ' there.
            Dim rect_extents(0 To 3) As PNT2D
            rect_extents(0).X = layerdef.Item("minx")
            rect_extents(0).Y = layerdef.Item("miny")
            rect_extents(1).X = layerdef.Item("minx")
            rect_extents(1).Y = layerdef.Item("maxy")
            rect_extents(2).X = layerdef.Item("maxx")
            rect_extents(2).Y = layerdef.Item("maxy")
            rect_extents(3).X = layerdef.Item("maxx")
            rect_extents(3).Y = layerdef.Item("miny")
            layerdef.Item("geometry") = xy.PointstoXML2(rect_extents, "polygon")
        Catch ex As Exception
            m_DS = Nothing
        End Try


        Return m_DS

    End Function
    ''' <summary>
    ''' Follows the steps of ProcessJSON2 but is fed by JsontoList. Property values keep the
    ''' underscores that replaced commas in text values, and a timestamp property is stored as read
    ''' rather than converted. Any failure inside JsontoList, including invalid JSON, reaches the
    ''' caller, because that call sits outside the Try.
    ''' </summary>
    Friend Function ProcessJSON(argFile As String) As DataSet


        Dim fPath As String
        Dim fName As String
        Dim geomType As String
        GetFileName(argFile, fPath, fName)
        'fields 
        'geometry
        'type
        'properties
        'set columns

        Dim geo As List(Of geo_json)
        Dim layerdef As DataRow

        geo = JsontoList(argFile)

        Try


            Dim strProps() As String
            Dim col() As String
            Dim PropList As New List(Of String)
            Dim ValueList As New List(Of String)

            Dim pnt_extents() As PNT2D
            Dim pttmax As PNT2D
            Dim pttmin() As PNT2D

            ' An empty feature list gives arrays with no slots, and geo(0) below then throws, so
            ' the import ends in Nothing.
            ReDim pttmin(0 To geo.Count - 1)
            ReDim pnt_extents(0 To geo.Count - 1)

            'use 1st record to get properties
            strProps = geo(0).properties.Split(",")

            Dim tmp() As String
            ' In the JsontoList format each piece looks like "name: A_B", so the colon split gives
            ' the name and then the value. A value holding a colon keeps only the text before that
            ' colon, because only tmp(1) is read.
            For Each pcol As String In strProps


                tmp = pcol.Split(":")

                Try
                    Dim mm As String = tmp(0).ToLower
                    PropList.Add(tmp(0).Trim)
                    ValueList.Add(tmp(1).Trim)

                Catch ex As Exception
                    Debug.WriteLine(tmp(0))
                End Try

            Next

            Dim PropListToXML As New List(Of String)
            'reduce to something that is manageable
            For Each prop As String In PropList

                Select Case prop.ToLower
                    Case "muid_g", "x1", "y1", "minx", "maxx", "miny",
                         "maxy", "m_arc", "m_arctype", "geometry",
                         "geometrytype", "gslength", "gsarea", "flagreview",
                      "geocnt"
                    Case Else
                        PropListToXML.Add(prop)
                End Select
            Next

            m_DS = BuildGseXMLDataset2(PropListToXML)

            Dim idx As Integer = 0
            Dim ftype As String = ""
            For Each xObj In geo
                If ftype = "" Then
                    ftype = xObj.type.ToLower
                End If
                ' ftype is fixed by the first feature and compared lowercased. A feature of
                ' another type adds no row and leaves idx unchanged, so the kept rows fill the
                ' extent slots from the front.
                If xObj.type.ToLower = ftype.ToLower Then
                    layerdef = m_DS.Tables(0).Rows.Add
                    PropList.Clear()
                    ValueList.Clear()
                    strProps = xObj.properties.Split(",")
                    For Each pcol As String In strProps

                        col = pcol.Split(":")
                        Try
                            Dim mm As String = col(0).ToLower
                            PropList.Add(col(0).Trim)
                            ValueList.Add(col(1).Trim)

                        Catch ex As Exception
                            Debug.WriteLine(col(0))
                        End Try
                    Next
                    idx = idx + 1
                    For i = 0 To PropList.Count - 1
                        'load into row
                        If Not m_DS.Tables(0).Columns.Contains(PropList(i)) Then m_DS.Tables(0).Columns.Add(PropList(i))
                        ' Values go in as text, and the column's type decides any conversion. A
                        ' column made here by Columns.Add with only a name is a String column.
                        layerdef(PropList(i)) = ValueList(i)

                    Next

                    ' The geometry branches and the layer row below repeat those of ProcessJSON2,
                    ' including the use of only the first position for a point.
                    Dim results = CoordinatesToPoints(xObj.geometry)
                    Select Case xObj.type.ToLower
                        Case "point"

                            Dim x1 As Double = results(0).X
                            Dim y1 As Double = results(0).Y
                            layerdef("x1") = x1
                            layerdef("y1") = y1
                            layerdef("minx") = x1
                            layerdef("maxx") = x1
                            layerdef("miny") = y1
                            layerdef("maxy") = y1
                            Dim ppnt As PNT2D
                            ppnt.X = x1
                            ppnt.Y = y1

                            ' A point fills both extent arrays with the same position, so it
                            ' counts as both the lower and the upper corner of its feature.
                            pnt_extents(idx - 1) = ppnt
                            pttmin(idx - 1) = ppnt

                            layerdef("geometrytype") = "point"
                            geomType = "point"
                            layerdef("gslength") = 0
                            layerdef("gsarea") = 0
                            layerdef("flagreview") = 0
                            layerdef("geocnt") = 0
                            layerdef("m_arc") = ""
                            layerdef("m_arctype") = ""
                        Case "polygon", "multipolygon"
                            Dim gxml As String = ""
                            Dim xy2mgr As New clsToByteArray
                            gxml = xy2mgr.PointstoXML2(results, "polygon")
                            Dim cntd As PNT2D = FindCentroid2(results)
                            layerdef("x1") = cntd.X
                            layerdef("y1") = cntd.Y
                            cntd = xy2mgr.GetMaxXY(results)
                            pnt_extents(idx - 1) = cntd
                            layerdef("maxx") = cntd.X
                            layerdef("maxy") = cntd.Y
                            cntd = xy2mgr.GetMinXY(results)
                            layerdef("minx") = cntd.X
                            layerdef("miny") = cntd.Y
                            pttmin(idx - 1) = cntd
                            layerdef.Item("geometrytype") = "polygon"
                            geomType = "polygon"
                            layerdef("gslength") = MeasureDistanceLL2(results)
                            layerdef("gsarea") = GetArea2LL2(results)
                            layerdef("flagreview") = 0
                            layerdef("geocnt") = results.Length
                            layerdef("m_arc") = ""
                            layerdef("m_arctype") = ""
                            layerdef.Item("geometry") = gxml
                        Case "polyline", "linestring", "multilinestring"
                            Dim gxml As String = ""
                            Dim xy2mgr As New clsToByteArray
                            gxml = xy2mgr.PointstoXML2(results, "polyline")
                            Dim cntd As PNT2D = FindCentroid2(results)
                            layerdef("x1") = cntd.X
                            layerdef("y1") = cntd.Y
                            cntd = xy2mgr.GetMaxXY(results)
                            pnt_extents(idx - 1) = cntd
                            layerdef("maxx") = cntd.X
                            layerdef("maxy") = cntd.Y
                            cntd = xy2mgr.GetMinXY(results)
                            layerdef("minx") = cntd.X
                            layerdef("miny") = cntd.Y
                            pttmin(idx - 1) = cntd
                            layerdef.Item("geometrytype") = "polyline"
                            geomType = "polyline"
                            layerdef("gslength") = MeasureDistanceLL2(results)
                            layerdef("gsarea") = MeasureDistanceLL2(results)
                            layerdef("flagreview") = 0
                            layerdef("geocnt") = results.Length
                            layerdef("m_arc") = ""
                            layerdef("m_arctype") = ""
                            layerdef.Item("geometry") = gxml

                    End Select
                End If
            Next
            'create layer object
            layerdef = m_DS.Tables(1).Rows.Add
            ' As in ProcessJSON2, this single layer row takes its bounding rectangle from the
            ' corners gathered above, and its geometry type from the last feature handled.
            layerdef.Item("projection") = "Geographic"
            layerdef.Item("minimumzoom") = 1
            layerdef.Item("maximumzoom") = 19
            layerdef.Item("sdate") = DateTime.Now
            layerdef.Item("geometrytype") = geomType
            layerdef.Item("MaxDrawFeatures") = 500
            layerdef.Item("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
            layerdef.Item("Description") = "GeoSearch Layer"
            layerdef.Item("connectionstring") = "'"

            layerdef.Item("table") = ""
            layerdef.Item("xsourcefield") = ""
            layerdef.Item("ysourcefield") = ""
            layerdef.Item("allowodbcedit") = 0
            layerdef.Item("allowxmledit") = 0
            Dim xy As New clsToByteArray
            pttmax = xy.GetMaxXY(pnt_extents)
            layerdef.Item("maxx") = pttmax.X
            layerdef.Item("maxy") = pttmax.Y
            pttmax = xy.GetMinXY(pttmin)
            layerdef.Item("miny") = pttmax.Y
            layerdef.Item("minx") = pttmax.X

            Dim rect_extents(0 To 3) As PNT2D
            rect_extents(0).X = layerdef.Item("minx")
            rect_extents(0).Y = layerdef.Item("miny")
            rect_extents(1).X = layerdef.Item("minx")
            rect_extents(1).Y = layerdef.Item("maxy")
            rect_extents(2).X = layerdef.Item("maxx")
            rect_extents(2).Y = layerdef.Item("maxy")
            rect_extents(3).X = layerdef.Item("maxx")
            rect_extents(3).Y = layerdef.Item("miny")
            layerdef.Item("geometry") = xy.PointstoXML2(rect_extents, "polygon")
        Catch ex As Exception
            m_DS = Nothing
        End Try


        Return m_DS

    End Function
    ''' <summary>
    ''' Builds the dataset from a table read through GetODBCDataSet, one point row per source row,
    ''' placed by its latitude and longitude or its ylat and xlong columns. Source columns outside
    ''' the reserved names become attribute columns under their own captions. The layer row is
    ''' written as a point layer whatever the source holds, and any exception inside the Try,
    ''' including an unreadable source, gives Nothing.
    ''' </summary>
    Friend Function ProcessCSV(argFile As String) As DataSet

        Dim strTable As String
        Dim strFile As String
        ' GetFileName fills strTable from argFile, and strTable is then used as the table name in
        ' the query.
        GetFileName(argFile, strTable, strFile)
        Dim DS As DataSet
        Dim layerdef As DataRow
        Dim row_mm As DataRow
        Dim col_name As String
        Dim lng As Double
        Dim lat As Double
        Dim ptt As PNT2D
        Dim propList As List(Of String)
        'ODBC & Access ODBC

        Try

            propList = New List(Of String)
            ' A closing bracket in the table name is doubled before the name goes inside brackets,
            ' so a name such as a]b is written [a]]b] and cannot end the bracketed name early.
            DS = GetODBCDataSet(argFile, "Select * from [" & Replace(strTable, "]", "]]") & "]", strTable)
            Dim ptstAry() As PNT2D
            Dim extentAry() As PNT2D
            ' One slot per source row in each array. Every row writes its own slot, at rowCnt - 1.
            ReDim extentAry(0 To DS.Tables(0).Rows.Count - 1)
            ReDim ptstAry(0 To DS.Tables(0).Rows.Count - 1)
            ' Captions are compared lowercased but passed on with their original case.
            For Each acol As DataColumn In DS.Tables(0).Columns
                col_name = acol.Caption.ToLower
                Select Case col_name
                    Case "muid_g", "x1", "y1", "minx", "maxx", "miny",
                         "maxy", "m_arc", "m_arctype", "geometry",
                         "geometrytype", "gslength", "gsarea", "flagreview",
                      "geocnt"
                    Case Else
                        propList.Add(acol.Caption)
                End Select
            Next
            m_DS = BuildGseXMLDataset2(propList)
            Dim rowCnt As Integer = 0
            For Each rw As DataRow In DS.Tables(0).Rows
                row_mm = m_DS.Tables(0).Rows.Add
                rowCnt = rowCnt + 1
                ' This loop walks the new table's columns, not the source's, and reads each
                ' non-reserved one from the source row by caption, so the source must hold those
                ' names. muid_g is not in this reserved list, so it is read from the source row as
                ' well.
                For Each coldef As DataColumn In m_DS.Tables(0).Columns
                    col_name = coldef.Caption.ToLower

                    Select Case col_name
                        Case "x1", "y1", "minx", "maxx", "miny", "maxy", "m_arc", "m_arctype", "geometry",
                         "geometrytype", "gslength", "gsarea", "flagreview",
                     "geocnt"
                        Case Else
                            'Just copy field values over - reconstitution transfer for user swapping
                            If Not IsDBNull(rw.Item(coldef.Caption)) Then

                                ' Every quote is removed from a value whose text contains one, so
                                ' "abc" becomes abc. Null values were skipped just above, which
                                ' leaves that column unset.
                                If rw.Item(coldef.Caption).ToString.Contains("""") Then
                                    row_mm.Item(coldef.Caption) = Replace(rw.Item(coldef.Caption), """", "")
                                Else
                                    row_mm.Item(coldef.Caption) = rw.Item(coldef.Caption)
                                End If
                            End If

                    End Select
                Next
                ' latitude and longitude are preferred over ylat and xlong. When neither pair
                ' exists, lng and lat keep the previous row's values, or zero on the first
                ' row, since they are declared outside the loop. A null or non-numeric coordinate
                ' throws, which ends the import through the Catch, and Nothing is returned.
                If DataTableColumnExists(DS.Tables(0), "latitude") And DataTableColumnExists(DS.Tables(0), "longitude") Then
                    lng = CDbl(rw.Item("longitude"))
                    lat = CDbl(rw.Item("latitude"))
                ElseIf DataTableColumnExists(DS.Tables(0), "ylat") And DataTableColumnExists(DS.Tables(0), "xlong") Then
                    lng = CDbl(rw.Item("xlong"))
                    lat = CDbl(rw.Item("ylat"))
                End If
                ' The position is written as x1 = longitude and y1 = latitude, and the four bounds
                ' collapse to that point.
                row_mm.Item("x1") = lng
                row_mm.Item("y1") = lat
                row_mm.Item("minx") = lng
                row_mm.Item("maxx") = lng
                row_mm.Item("miny") = lat
                row_mm.Item("maxy") = lat
                ptt.X = lng
                ptt.Y = lat
                ' Both arrays get the same point. The layer's upper corner comes from ptstAry and
                ' its lower corner from extentAry.
                ptstAry(rowCnt - 1) = ptt
                extentAry(rowCnt - 1) = ptt
                row_mm.Item("geometrytype") = "point"
                row_mm.Item("gslength") = 0
                row_mm.Item("gsarea") = 0
                row_mm.Item("flagreview") = 0
                row_mm.Item("geocnt") = 0
                row_mm.Item("m_arc") = ""
                row_mm.Item("m_arctype") = ""
            Next

            'create layer object
            layerdef = m_DS.Tables(1).Rows.Add
            layerdef.Item("projection") = "Geographic"
            layerdef.Item("minimumzoom") = 1
            layerdef.Item("maximumzoom") = 19
            layerdef.Item("sdate") = DateTime.Now
            ' The layer fields match those of the JSON readers, except geometrytype, which is
            ' fixed to point here.
            layerdef.Item("geometrytype") = "point"
            layerdef.Item("MaxDrawFeatures") = 500
            layerdef.Item("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
            layerdef.Item("Description") = "GeoSearch Layer"
            layerdef.Item("connectionstring") = "'"

            layerdef.Item("table") = ""
            layerdef.Item("xsourcefield") = ""
            layerdef.Item("ysourcefield") = ""
            layerdef.Item("allowodbcedit") = 0
            layerdef.Item("allowxmledit") = 0
            Dim xy As New clsToByteArray
            Dim pttmax As PNT2D
            pttmax = xy.GetMaxXY(ptstAry)
            layerdef.Item("maxx") = pttmax.X
            layerdef.Item("maxy") = pttmax.Y
            pttmax = xy.GetMinXY(extentAry)
            layerdef.Item("miny") = pttmax.Y
            layerdef.Item("minx") = pttmax.X

            Dim rect_extents(0 To 3) As PNT2D
            rect_extents(0).X = layerdef.Item("minx")
            rect_extents(0).Y = layerdef.Item("miny")
            rect_extents(1).X = layerdef.Item("minx")
            rect_extents(1).Y = layerdef.Item("maxy")
            rect_extents(2).X = layerdef.Item("maxx")
            rect_extents(2).Y = layerdef.Item("maxy")
            rect_extents(3).X = layerdef.Item("maxx")
            rect_extents(3).Y = layerdef.Item("miny")
            layerdef.Item("geometry") = xy.PointstoXML2(rect_extents, "polygon")
        Catch ex As Exception
            m_DS = Nothing
        End Try
        Return m_DS
    End Function

    ''' <summary>
    ''' Reads a line-based layer file: a header of field definitions up to the first line that is
    ''' exactly &lt;gslayer&gt;, then records that each run from a &lt;gslayer&gt; line to a
    ''' &lt;/gslayer&gt; line. Only records with a non-empty &lt;xy&gt; value get a row, and only
    ''' the point, polygon and polyline types get geometry fields. Outside the swallowed point
    ''' branch and the guarded column assignments, nothing here catches, so a failure such as a tag
    ''' opened but never closed throws to the caller.
    ''' </summary>
    Friend Function ProcessXML2(argFile As String) As DataSet

        Dim strArray() As String = System.IO.File.ReadAllLines(argFile)

        Dim geomType As String = ""
        Dim colDef() As String
        Dim row_def As String
        Dim propList As New List(Of String)
        ReDim colDef(0 To 2)
        For Each rec As String In strArray

            ' The match is on the whole line, ignoring case. A line with indentation or other text
            ' beside the tag does not match, and header reading goes on.
            If rec.ToLower = "<gslayer>" Then
                Exit For
            End If
            ' With <, > and quotes removed, a line such as <Element Name: "pop"> becomes Element
            ' Name: pop, which the colon split turns into a key and a value. A line whose key is
            ' none of the three below is ignored.
            rec = rec.Replace(">", "")
            rec = rec.Replace("<", "")
            rec = rec.Replace("""", "")

            Dim strAry4() As String = rec.Split(":")
            Select Case strAry4(0).ToLower
                ' length must come after the name and type of each field, because reading the
                ' length is what writes the entry, from whatever the other two last held. A field
                ' with name pop, type Integer and length 10 gives "pop^(number)^10".
                Case "element name"
                    colDef(0) = strAry4(1).Trim
                Case "type"
                    ' The listed numeric type names map to (number) and date maps to (date).
                    ' Anything else, such as String, maps to (string).
                    Select Case strAry4(1).Trim.ToLower
                        Case "integer64", "real", "integer32", "double", "float", "integer"
                            colDef(1) = "(number)"
                        Case "date"
                            colDef(1) = "(date)"
                        Case Else
                            colDef(1) = "(string)"
                    End Select
                Case "length"
                    colDef(2) = strAry4(1).Trim
                    row_def = colDef(0) & "^" & colDef(1) & "^" & colDef(2)


                    ' Reserved names are dropped here too, compared lowercased, so they never
                    ' reach BuildGseXMLDataset2 as header fields.
                    Select Case colDef(0).ToLower
                        Case "muid_g", "x1", "y1", "minx", "maxx", "miny",
                     "maxy", "m_arc", "m_arctype", "geometry",
                     "geometrytype", "gslength", "gsarea", "flagreview"
                        Case Else
                            propList.Add(row_def)
                    End Select

            End Select
        Next
        Debug.WriteLine(propList.Count)
        'this next section reduces to
        '<gslayer> thru </gslayer>

        Dim cntGsLayers As Integer = 0
        Dim reading As Boolean = False

        Dim strFirst As String = ""
        strArray.First()
        Dim gsLayers As New List(Of String)
        'this section removes multiple gslayers from one file and each layer is written to the list
        For Each x As String In strArray

            ' Each record is the concatenation of its lines from <gslayer> through </gslayer>,
            ' tags included and without line breaks. Lines outside a record are ignored, and both
            ' tags must fill their whole line, in any case.
            If x.ToLower = "<gslayer>" Then
                cntGsLayers = cntGsLayers + 1
                reading = True
                strFirst = ""
            End If
            If reading Then
                strFirst = strFirst & x
            End If
            If x.ToLower = "</gslayer>" Then
                gsLayers.Add(strFirst)
                reading = False
            End If
        Next

        ' The header's name^(type)^length strings go to BuildGseXMLDataset2, so the attribute
        ' columns come from the header and not from the records.
        m_DS = BuildGseXMLDataset2(propList)

        Dim geometry As String = ""
        Dim gxml As String = ""
        Dim pntdata() As PNT2D
        Dim pnt_extents() As PNT2D
        Dim pttmax As PNT2D
        Dim pttmin() As PNT2D
        Dim layerdef As DataRow
        ' Both extent arrays are indexed by the record's position idx, one slot per record found.
        ReDim pttmin(0 To gsLayers.Count - 1)
        ReDim pnt_extents(0 To gsLayers.Count - 1)
        'at this point need a list of fields, each gslayer will need to be populated into list 
        'geometry

        For idx As Integer = 0 To gsLayers.Count - 1
            row_def = gsLayers.Item(idx)
            ' The variable named geometry is reused for every looked-up value: first the xy text,
            ' then the geometry type, then each column's value.
            geometry = GetXMLStringValue("xy", row_def)
            If Not (geometry = "") Then
                geometry = GetXMLStringValue("geometrytype", row_def)
                geomType = geometry
                layerdef = m_DS.Tables(0).Rows.Add
                For Each xcol As DataColumn In m_DS.Tables(0).Columns
                    Dim tmp As String = xcol.Caption.ToLower
                    ' Reserved geometry columns are skipped here and filled by the type branch
                    ' below.
                    Select Case tmp
                        Case "x1", "y1", "minx", "maxx", "miny",
                         "maxy", "m_arc", "m_arctype", "geometry",
                         "geometrytype", "gslength", "gsarea", "flagreview",
                      "geocnt"
                        Case Else
                            ' muid_g keeps the record's own value when that value has at least
                            ' three characters. A shorter value, including an empty or absent one,
                            ' is replaced by a new GUID in its 36-character hyphenated form, so
                            ' every row gets a value there.
                            If tmp = "muid_g" Then
                                geometry = ""
                                geometry = GetXMLStringValue(xcol.Caption.ToLower, row_def)
                                If geometry.Length < 3 Then
                                    Dim gd As System.Guid = Guid.NewGuid
                                    geometry = gd.ToString
                                End If
                                layerdef(xcol.Caption) = geometry

                            Else
                                Dim retry As Boolean = False
                                Try
                                    geometry = GetXMLStringValue(xcol.Caption.ToLower, row_def)


                                Catch ex As Exception
                                    retry = True
                                End Try
                                If retry Then
                                    geometry = GetXMLStringValue(xcol.Caption.ToLower, row_def)

                                End If
                                ' An empty value, or the text NULL in exactly that case, leaves
                                ' the column unset.
                                If Not (geometry = "") And Not (geometry = "NULL") Then
                                    ' DateTime columns take only text that IsDate accepts under
                                    ' the current culture. Other text is passed over instead of
                                    ' raising a conversion error.
                                    If xcol.DataType.Name.ToLower = "datetime" Then
                                        If Not IsDate(geometry) Then
                                            'do nothing
                                        Else
                                            layerdef(xcol.Caption) = geometry
                                        End If
                                    ElseIf xcol.MaxLength > 0 Then
                                        If geometry.Length > xcol.MaxLength Then
                                            layerdef(xcol.Caption) = geometry.Substring(0, xcol.MaxLength - 1)

                                        Else
                                            layerdef(xcol.Caption) = geometry
                                        End If
                                    Else
                                        ' For any other column, a value the column cannot convert,
                                        ' such as abc for a number, is dropped by the empty Catch
                                        ' and the column stays unset.
                                        Try
                                            layerdef(xcol.Caption) = geometry
                                        Catch ex As Exception

                                        End Try

                                    End If
                                End If
                            End If

                    End Select

                Next
                ' geomType holds this record's geometrytype. Only point, polygon and polyline,
                ' ignoring case, get geometry fields; other types keep only their attribute
                ' columns.
                Select Case geomType.ToLower
                    Case "point"
                        ' Point coordinates come from the record's own x1 and y1 tags, not from
                        ' xy. Val reads the leading number and ignores the rest, so "12.5 m" gives
                        ' 12.5 and a missing tag gives 0. Any error in this branch is swallowed,
                        ' which leaves the row without geometry fields.
                        Try
                            'starting with point
                            Dim x1 As Double
                            Dim y1 As Double
                            Dim ppnt As PNT2D
                            'x1
                            geometry = GetXMLStringValue("x1", row_def)
                            x1 = Val(geometry)
                            'y1
                            geometry = GetXMLStringValue("y1", row_def)
                            y1 = Val(geometry)

                            layerdef("x1") = x1
                            layerdef("y1") = y1
                            layerdef("minx") = x1
                            layerdef("maxx") = x1
                            layerdef("miny") = y1
                            layerdef("maxy") = y1
                            ppnt.X = x1
                            ppnt.Y = y1

                            pnt_extents(idx) = ppnt
                            pttmin(idx) = ppnt

                            layerdef("geometrytype") = "point"
                            layerdef("gslength") = 0
                            layerdef("gsarea") = 0
                            layerdef("flagreview") = 0
                            layerdef("geocnt") = 0
                            layerdef("m_arc") = ""
                            layerdef("m_arctype") = ""
                        Catch ex As Exception

                        End Try
                    Case "polygon"
                        geometry = GetXMLStringValue("xy", row_def)
                        ' When the dataset has a raw_wkt column, it receives the unconverted xy
                        ' text before GeoListtoPolygon turns that text into points.
                        If DataTableColumnExists(m_DS.Tables(0), "raw_wkt") Then
                            layerdef("raw_wkt") = geometry
                        End If
                        pntdata = GeoListtoPolygon(geometry)
                        gxml = ""
                        Dim xy2mgr As New clsToByteArray
                        gxml = xy2mgr.PointstoXML2(pntdata, "polygon")
                        Dim cntd As PNT2D = FindCentroid2(pntdata)
                        layerdef("x1") = cntd.X
                        layerdef("y1") = cntd.Y
                        cntd = xy2mgr.GetMaxXY(pntdata)
                        pnt_extents(idx) = cntd
                        layerdef("maxx") = cntd.X
                        layerdef("maxy") = cntd.Y
                        cntd = xy2mgr.GetMinXY(pntdata)
                        layerdef("minx") = cntd.X
                        layerdef("miny") = cntd.Y
                        pttmin(idx) = cntd
                        layerdef("geometrytype") = "polygon"
                        layerdef("gslength") = MeasureDistanceLL2(pntdata)
                        layerdef("gsarea") = GetArea2LL2(pntdata)
                        layerdef("flagreview") = 0
                        layerdef("geocnt") = pntdata.Length
                        layerdef("m_arc") = ""
                        layerdef("m_arctype") = ""
                        layerdef("geometry") = gxml
                    Case "polyline"
                        geometry = GetXMLStringValue("xy", row_def)
                        Dim pntLinedata() As PNT2D
                        ' xy text starting with multilinestring, in any case, is converted by
                        ' GeoListtoPolygon, and any other polyline text by GeoListtoPolyline.
                        If geometry.ToLower.StartsWith("multilinestring") Then
                            pntLinedata = GeoListtoPolygon(geometry)
                        Else
                            pntLinedata = GeoListtoPolyline(geometry)
                        End If

                        gxml = ""
                        Dim xy2mgr As New clsToByteArray
                        gxml = xy2mgr.PointstoXML2(pntLinedata, "polyline")
                        ' Polylines place x1, y1 at GetMidPointofPolyline2 of their points, where
                        ' polygons use FindCentroid2.
                        Dim cntd As PNT2D = GetMidPointofPolyline2(pntLinedata)
                        layerdef("x1") = cntd.X
                        layerdef("y1") = cntd.Y
                        cntd = xy2mgr.GetMaxXY(pntLinedata)
                        pnt_extents(idx) = cntd
                        layerdef("maxx") = cntd.X
                        layerdef("maxy") = cntd.Y
                        cntd = xy2mgr.GetMinXY(pntLinedata)
                        layerdef("minx") = cntd.X
                        layerdef("miny") = cntd.Y
                        pttmin(idx) = cntd
                        layerdef("geometrytype") = "polyline"
                        layerdef("gslength") = MeasureDistanceLL2(pntLinedata)
                        layerdef("gsarea") = GetArea2LL2(pntLinedata)
                        layerdef("flagreview") = 0
                        layerdef("geocnt") = pntLinedata.Length
                        layerdef("m_arc") = ""
                        layerdef("m_arctype") = ""
                        layerdef("geometry") = gxml
                End Select
            End If

        Next

        'create layer object
        layerdef = m_DS.Tables(1).Rows.Add
        ' The layer row is added even when no record got a row.
        layerdef.Item("projection") = "Geographic"
        layerdef.Item("minimumzoom") = 1
        layerdef.Item("maximumzoom") = 19
        layerdef.Item("sdate") = DateTime.Now
        ' geomType holds the geometrytype of the last record that had an <xy> value.
        layerdef.Item("geometrytype") = geomType
        layerdef.Item("MaxDrawFeatures") = 500
        layerdef.Item("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
        layerdef.Item("Description") = "GeoSearch Layer"
        layerdef.Item("connectionstring") = "'"

        layerdef.Item("table") = ""
        layerdef.Item("xsourcefield") = ""
        layerdef.Item("ysourcefield") = ""
        layerdef.Item("allowodbcedit") = 0
        layerdef.Item("allowxmledit") = 0
        Dim xy As New clsToByteArray


        pttmax = xy.GetMaxXY(pnt_extents)
        layerdef.Item("maxx") = pttmax.X
        layerdef.Item("maxy") = pttmax.Y
        pttmax = xy.GetMinXY(pttmin)
        layerdef.Item("miny") = pttmax.Y
        layerdef.Item("minx") = pttmax.X

        Dim rect_extents(0 To 3) As PNT2D
        rect_extents(0).X = layerdef.Item("minx")
        rect_extents(0).Y = layerdef.Item("miny")
        rect_extents(1).X = layerdef.Item("minx")
        rect_extents(1).Y = layerdef.Item("maxy")
        rect_extents(2).X = layerdef.Item("maxx")
        rect_extents(2).Y = layerdef.Item("maxy")
        rect_extents(3).X = layerdef.Item("maxx")
        rect_extents(3).Y = layerdef.Item("miny")
        layerdef.Item("geometry") = xy.PointstoXML2(rect_extents, "polygon")

        Return m_DS
    End Function
    ''' <summary>
    ''' Reads the same file layout as ProcessXML2, but a record gets a row only if its &lt;wkt&gt;
    ''' value is non-empty, while polygon and polyline geometry is still read from &lt;xy&gt;. The
    ''' record loop and the layer row sit in one Try. On a failure, the index of the record being
    ''' read is written to the debug output and the dataset is returned as filled so far, possibly
    ''' without a layer row.
    ''' </summary>
    Friend Function ProcessXML2OLD(argFile As String) As DataSet

        Dim strArray() As String = System.IO.File.ReadAllLines(argFile)

        Dim geomType As String = ""
        Dim colDef() As String
        Dim row_def As String
        Dim propList As New List(Of String)
        ReDim colDef(0 To 2)
        Dim line2 As String
        For Each rec As String In strArray

            If rec.ToLower = "<gslayer>" Then
                Exit For
            End If
            rec = rec.Replace(">", "")
            rec = rec.Replace("<", "")
            rec = rec.Replace("""", "")

            Dim strAry4() As String = rec.Split(":")
            Select Case strAry4(0).ToLower
                Case "element name"
                    colDef(0) = strAry4(1).Trim
                Case "type"
                    Select Case strAry4(1).Trim.ToLower
                        Case "integer64", "real", "integer32", "double", "float", "integer"
                            colDef(1) = "(number)"
                        Case "date"
                            colDef(1) = "(date)"
                        Case Else
                            colDef(1) = "(string)"
                    End Select
                Case "length"
                    colDef(2) = strAry4(1).Trim
                    row_def = colDef(0) & "^" & colDef(1) & "^" & colDef(2)


                    Select Case colDef(0).ToLower
                        Case "muid_g", "x1", "y1", "minx", "maxx", "miny",
                     "maxy", "m_arc", "m_arctype", "geometry",
                     "geometrytype", "gslength", "gsarea", "flagreview"
                        Case Else
                            propList.Add(row_def)
                    End Select

            End Select
        Next
        Debug.WriteLine(propList.Count)
        'this next section reduces to
        '<gslayer> thru </gslayer>

        Dim cntGsLayers As Integer = 0
        Dim reading As Boolean = False

        Dim strFirst As String = ""
        strArray.First()
        Dim gsLayers As New List(Of String)
        'this section removes multiple gslayers from one file and each layer is written to the list
        For Each x As String In strArray

            ' Records are collected exactly as in ProcessXML2: one concatenated string from each
            ' <gslayer> line through its </gslayer> line.
            If x.ToLower = "<gslayer>" Then
                cntGsLayers = cntGsLayers + 1
                reading = True
                strFirst = ""
            End If
            If reading Then
                strFirst = strFirst & x
            End If
            If x.ToLower = "</gslayer>" Then
                gsLayers.Add(strFirst)
                reading = False
            End If
        Next

        m_DS = BuildGseXMLDataset2(propList)

        ' Mirrors idx so the Catch can report which record was being read when the failure
        ' happened.
        Dim CurrentRecord As Integer = 0
        Dim geometry As String = ""
        Dim gxml As String = ""
        Dim pntdata() As PNT2D
        Dim pnt_extents() As PNT2D
        Dim pttmax As PNT2D
        Dim pttmin() As PNT2D
        Dim layerdef As DataRow
        ReDim pttmin(0 To gsLayers.Count - 1)
        ReDim pnt_extents(0 To gsLayers.Count - 1)
        Try
            For idx As Integer = 0 To gsLayers.Count - 1
                CurrentRecord = idx
                row_def = gsLayers.Item(idx)
                'at this point need a list of fields, each gslayer will need to be populated into list 
                'geometry
                geometry = GetXMLStringValue("geometrytype", row_def)
                ' geomType is set before the <wkt> check, so the layer's geometry type comes from
                ' the last record in the file, whether or not that record got a row.
                geomType = geometry
                ' Holds the record's <wkt> text, which is used only to decide whether the record
                ' gets a row.
                line2 = GetXMLStringValue("wkt", row_def)
                ' Text made only of spaces counts as empty, because of the Trim.
                If Not (line2.Trim = "") Then
                    layerdef = m_DS.Tables(0).Rows.Add
                    For Each xcol As DataColumn In m_DS.Tables(0).Columns
                        Dim tmp As String = xcol.Caption.ToLower
                        Select Case tmp
                            Case "x1", "y1", "minx", "maxx", "miny",
                             "maxy", "m_arc", "m_arctype", "geometry",
                             "geometrytype", "gslength", "gsarea", "flagreview",
                          "geocnt"
                            Case Else
                                If tmp = "muid_g" Then
                                    geometry = ""
                                    geometry = GetXMLStringValue(xcol.Caption.ToLower, row_def)
                                    If geometry.Length < 3 Then
                                        Dim gd As System.Guid = Guid.NewGuid
                                        geometry = gd.ToString
                                    End If
                                    layerdef(xcol.Caption) = geometry

                                Else
                                    Dim retry As Boolean = False
                                    Try
                                        geometry = GetXMLStringValue(xcol.Caption.ToLower, row_def)


                                    Catch ex As Exception
                                        retry = True
                                    End Try
                                    If retry Then
                                        geometry = GetXMLStringValue(xcol.Caption.ToLower, row_def)

                                    End If
                                    If Not (geometry = "") And Not (geometry = "NULL") Then
                                        If xcol.DataType.Name.ToLower = "datetime" Then
                                            If Not IsDate(geometry) Then
                                                'do nothing
                                            Else
                                                layerdef(xcol.Caption) = geometry
                                            End If
                                        ElseIf xcol.MaxLength > 0 Then
                                            If geometry.Length > xcol.MaxLength Then
                                                layerdef(xcol.Caption) = geometry.Substring(0, xcol.MaxLength - 1)

                                            Else
                                                layerdef(xcol.Caption) = geometry
                                            End If
                                        Else
                                            Try
                                                layerdef(xcol.Caption) = geometry
                                            Catch ex As Exception

                                            End Try

                                        End If
                                    End If
                                End If
                        End Select

                    Next
                    Select Case geomType.ToLower

                        Case "point"
                            ' Errors in the point branch are swallowed here, so they never reach
                            ' the outer Catch and the row simply lacks geometry fields.
                            Try
                                'starting with point
                                Dim x1 As Double
                                Dim y1 As Double
                                Dim ppnt As PNT2D
                                'x1
                                geometry = GetXMLStringValue("x1", row_def)
                                x1 = Val(geometry)
                                'y1
                                geometry = GetXMLStringValue("y1", row_def)
                                y1 = Val(geometry)

                                layerdef("x1") = x1
                                layerdef("y1") = y1
                                layerdef("minx") = x1
                                layerdef("maxx") = x1
                                layerdef("miny") = y1
                                layerdef("maxy") = y1
                                ppnt.X = x1
                                ppnt.Y = y1

                                pnt_extents(idx) = ppnt
                                pttmin(idx) = ppnt

                                layerdef("geometrytype") = "point"
                                layerdef("gslength") = 0
                                layerdef("gsarea") = 0
                                layerdef("flagreview") = 0
                                layerdef("geocnt") = 0
                                layerdef("m_arc") = ""
                                layerdef("m_arctype") = ""
                            Catch ex As Exception

                            End Try
                        Case "polygon"
                            geometry = GetXMLStringValue("xy", row_def)
                            If DataTableColumnExists(m_DS.Tables(0), "raw_wkt") Then
                                layerdef("raw_wkt") = geometry
                            End If
                            pntdata = GeoListtoPolygon(geometry)
                            gxml = ""
                            Dim xy2mgr As New clsToByteArray
                            gxml = xy2mgr.PointstoXML2(pntdata, "polygon")
                            Dim cntd As PNT2D = FindCentroid2(pntdata)
                            layerdef("x1") = cntd.X
                            layerdef("y1") = cntd.Y
                            cntd = xy2mgr.GetMaxXY(pntdata)
                            pnt_extents(idx) = cntd
                            layerdef("maxx") = cntd.X
                            layerdef("maxy") = cntd.Y
                            cntd = xy2mgr.GetMinXY(pntdata)
                            layerdef("minx") = cntd.X
                            layerdef("miny") = cntd.Y
                            pttmin(idx) = cntd
                            layerdef("geometrytype") = "polygon"
                            layerdef("gslength") = MeasureDistanceLL2(pntdata)
                            layerdef("gsarea") = GetArea2LL2(pntdata)
                            layerdef("flagreview") = 0
                            layerdef("geocnt") = pntdata.Length
                            layerdef("m_arc") = ""
                            layerdef("m_arctype") = ""
                            layerdef("geometry") = gxml
                        Case "polyline"
                            geometry = GetXMLStringValue("xy", row_def)
                            Dim pntLinedata() As PNT2D
                            If geometry.ToLower.StartsWith("multilinestring") Then
                                pntLinedata = GeoListtoPolygon(geometry)
                            Else
                                pntLinedata = GeoListtoPolyline(geometry)
                            End If

                            gxml = ""
                            Dim xy2mgr As New clsToByteArray
                            gxml = xy2mgr.PointstoXML2(pntLinedata, "polyline")
                            Dim cntd As PNT2D = GetMidPointofPolyline2(pntLinedata)
                            layerdef("x1") = cntd.X
                            layerdef("y1") = cntd.Y
                            cntd = xy2mgr.GetMaxXY(pntLinedata)
                            pnt_extents(idx) = cntd
                            layerdef("maxx") = cntd.X
                            layerdef("maxy") = cntd.Y
                            cntd = xy2mgr.GetMinXY(pntLinedata)
                            layerdef("minx") = cntd.X
                            layerdef("miny") = cntd.Y
                            pttmin(idx) = cntd
                            layerdef("geometrytype") = "polyline"
                            layerdef("gslength") = MeasureDistanceLL2(pntLinedata)
                            layerdef("gsarea") = GetArea2LL2(pntLinedata)
                            layerdef("flagreview") = 0
                            layerdef("geocnt") = pntLinedata.Length
                            layerdef("m_arc") = ""
                            layerdef("m_arctype") = ""
                            layerdef("geometry") = gxml
                    End Select
                End If
            Next

            'create layer object
            layerdef = m_DS.Tables(1).Rows.Add
            layerdef.Item("projection") = "Geographic"
            layerdef.Item("minimumzoom") = 1
            layerdef.Item("maximumzoom") = 19
            layerdef.Item("sdate") = DateTime.Now
            layerdef.Item("geometrytype") = geomType
            layerdef.Item("MaxDrawFeatures") = 500
            layerdef.Item("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
            layerdef.Item("Description") = "GeoSearch Layer"
            layerdef.Item("connectionstring") = "'"

            layerdef.Item("table") = ""
            layerdef.Item("xsourcefield") = ""
            layerdef.Item("ysourcefield") = ""
            layerdef.Item("allowodbcedit") = 0
            layerdef.Item("allowxmledit") = 0
            Dim xy As New clsToByteArray


            pttmax = xy.GetMaxXY(pnt_extents)
            layerdef.Item("maxx") = pttmax.X
            layerdef.Item("maxy") = pttmax.Y
            pttmax = xy.GetMinXY(pttmin)
            layerdef.Item("miny") = pttmax.Y
            layerdef.Item("minx") = pttmax.X

            Dim rect_extents(0 To 3) As PNT2D
            rect_extents(0).X = layerdef.Item("minx")
            rect_extents(0).Y = layerdef.Item("miny")
            rect_extents(1).X = layerdef.Item("minx")
            rect_extents(1).Y = layerdef.Item("maxy")
            rect_extents(2).X = layerdef.Item("maxx")
            rect_extents(2).Y = layerdef.Item("maxy")
            rect_extents(3).X = layerdef.Item("maxx")
            rect_extents(3).Y = layerdef.Item("miny")
            layerdef.Item("geometry") = xy.PointstoXML2(rect_extents, "polygon")
        Catch ex As Exception
            ' Nothing is rethrown, so the caller cannot tell a failed read from a finished one
            ' except by what m_DS holds.
            Debug.WriteLine(CurrentRecord.ToString)
        End Try
        Return m_DS
    End Function

    ''' <summary>
    ''' Reads the same layout as ProcessXML2, but every record between &lt;gslayer&gt; and
    ''' &lt;/gslayer&gt; gets a row, whether or not it has xy or wkt text. Column assignments are
    ''' guarded only for columns that are neither DateTime nor length-limited, and the point branch
    ''' has no Try, so a failure there, as anywhere outside that one guarded assignment, throws to
    ''' the caller.
    ''' </summary>
    Friend Function ProcessXML2a(argFile As String) As DataSet

        Dim strArray() As String = System.IO.File.ReadAllLines(argFile)

        Dim geomType As String = ""
        Dim colDef() As String
        Dim row_def As String
        Dim propList As New List(Of String)
        ReDim colDef(0 To 2)
        For Each rec As String In strArray

            If rec.ToLower = "<gslayer>" Then
                Exit For
            End If
            rec = rec.Replace(">", "")
            rec = rec.Replace("<", "")
            rec = rec.Replace("""", "")

            Dim strAry4() As String = rec.Split(":")
            Select Case strAry4(0).ToLower
                Case "element name"
                    colDef(0) = strAry4(1).Trim
                Case "type"
                    Select Case strAry4(1).Trim.ToLower
                        Case "integer64", "real", "integer32", "double", "float", "integer"
                            colDef(1) = "(number)"
                        Case "date"
                            colDef(1) = "(date)"
                        Case Else
                            colDef(1) = "(string)"
                    End Select
                Case "length"
                    colDef(2) = strAry4(1).Trim
                    row_def = colDef(0) & "^" & colDef(1) & "^" & colDef(2)


                    Select Case colDef(0).ToLower
                        Case "muid_g", "x1", "y1", "minx", "maxx", "miny",
                     "maxy", "m_arc", "m_arctype", "geometry",
                     "geometrytype", "gslength", "gsarea", "flagreview"
                        Case Else
                            propList.Add(row_def)
                    End Select

            End Select
        Next
        Debug.WriteLine(propList.Count)
        'this next section reduces to
        '<gslayer> thru </gslayer>

        Dim cntGsLayers As Integer = 0
        Dim reading As Boolean = False

        Dim strFirst As String = ""
        Dim gsLayers As New List(Of String)
        'this section removes multiple gslayers from one file and each layer is written to the list
        For Each x As String In strArray

            ' Record collection matches ProcessXML2: each record is its lines from <gslayer>
            ' through </gslayer>, joined without breaks.
            If x.ToLower = "<gslayer>" Then
                cntGsLayers = cntGsLayers + 1
                reading = True
                strFirst = ""
            End If
            If reading Then
                strFirst = strFirst & x
            End If
            If x.ToLower = "</gslayer>" Then
                gsLayers.Add(strFirst)
                reading = False
            End If
        Next

        m_DS = BuildGseXMLDataset2(propList)

        Dim geometry As String = ""
        Dim gxml As String = ""
        Dim pntdata() As PNT2D
        Dim pnt_extents() As PNT2D
        Dim pttmax As PNT2D
        Dim pttmin() As PNT2D
        Dim layerdef As DataRow
        ReDim pttmin(0 To gsLayers.Count - 1)
        ReDim pnt_extents(0 To gsLayers.Count - 1)

        For idx As Integer = 0 To gsLayers.Count - 1
            ' The row is added before the record is looked at, so every record becomes a feature
            ' row even when none of the geometry branches applies.
            layerdef = m_DS.Tables(0).Rows.Add
            row_def = gsLayers.Item(idx)
            'at this point need a list of fields, each gslayer will need to be populated into list 
            'geometry
            geometry = GetXMLStringValue("geometrytype", row_def)
            ' geomType follows each record, so after the loop it holds the last record's
            ' geometrytype, even when that type matched no branch.
            geomType = geometry
            For Each xcol As DataColumn In m_DS.Tables(0).Columns
                Dim tmp As String = xcol.Caption.ToLower
                Select Case tmp
                    Case "x1", "y1", "minx", "maxx", "miny",
                     "maxy", "m_arc", "m_arctype", "geometry",
                     "geometrytype", "gslength", "gsarea", "flagreview",
                  "geocnt"
                    Case Else
                        If tmp = "muid_g" Then
                            geometry = ""
                            geometry = GetXMLStringValue(xcol.Caption.ToLower, row_def)
                            If geometry.Length < 3 Then
                                Dim gd As System.Guid = Guid.NewGuid
                                geometry = gd.ToString
                            End If
                            layerdef(xcol.Caption) = geometry

                        Else
                            geometry = GetXMLStringValue(xcol.Caption.ToLower, row_def)
                            If Not (geometry = "") And Not (geometry = "NULL") Then
                                If xcol.DataType.Name.ToLower = "datetime" Then
                                    If Not IsDate(geometry) Then
                                        'do nothing
                                    Else
                                        layerdef(xcol.Caption) = geometry
                                    End If
                                ElseIf xcol.MaxLength > 0 Then
                                    If geometry.Length > xcol.MaxLength Then
                                        layerdef(xcol.Caption) = geometry.Substring(0, xcol.MaxLength - 1)

                                    Else
                                        layerdef(xcol.Caption) = geometry
                                    End If
                                Else
                                    Try
                                        layerdef(xcol.Caption) = geometry
                                    Catch ex As Exception

                                    End Try

                                End If
                            End If
                        End If

                End Select

            Next
            Select Case geomType.ToLower
                ' Point coordinates again come from the x1 and y1 tags through Val, so a missing
                ' tag gives 0 instead of an error.
                Case "point"
                    'starting with point
                    Dim x1 As Double
                    Dim y1 As Double
                    Dim ppnt As PNT2D
                    'x1
                    geometry = GetXMLStringValue("x1", row_def)
                    x1 = Val(geometry)
                    'y1
                    geometry = GetXMLStringValue("y1", row_def)
                    y1 = Val(geometry)

                    layerdef("x1") = x1
                    layerdef("y1") = y1
                    layerdef("minx") = x1
                    layerdef("maxx") = x1
                    layerdef("miny") = y1
                    layerdef("maxy") = y1
                    ppnt.X = x1
                    ppnt.Y = y1

                    pnt_extents(idx) = ppnt
                    pttmin(idx) = ppnt

                    layerdef("geometrytype") = "point"
                    layerdef("gslength") = 0
                    layerdef("gsarea") = 0
                    layerdef("flagreview") = 0
                    layerdef("geocnt") = 0
                    layerdef("m_arc") = ""
                    layerdef("m_arctype") = ""
                Case "polygon"
                    geometry = GetXMLStringValue("xy", row_def)
                    If DataTableColumnExists(m_DS.Tables(0), "raw_wkt") Then
                        layerdef("raw_wkt") = geometry
                    End If
                    pntdata = GeoListtoPolygon(geometry)
                    gxml = ""
                    Dim xy2mgr As New clsToByteArray
                    gxml = xy2mgr.PointstoXML2(pntdata, "polygon")
                    Dim cntd As PNT2D = FindCentroid2(pntdata)
                    layerdef("x1") = cntd.X
                    layerdef("y1") = cntd.Y
                    cntd = xy2mgr.GetMaxXY(pntdata)
                    pnt_extents(idx) = cntd
                    layerdef("maxx") = cntd.X
                    layerdef("maxy") = cntd.Y
                    cntd = xy2mgr.GetMinXY(pntdata)
                    layerdef("minx") = cntd.X
                    layerdef("miny") = cntd.Y
                    pttmin(idx) = cntd
                    layerdef("geometrytype") = "polygon"
                    layerdef("gslength") = MeasureDistanceLL2(pntdata)
                    layerdef("gsarea") = GetArea2LL2(pntdata)
                    layerdef("flagreview") = 0
                    layerdef("geocnt") = pntdata.Length
                    layerdef("m_arc") = ""
                    layerdef("m_arctype") = ""
                    layerdef("geometry") = gxml
                Case "polyline"
                    geometry = GetXMLStringValue("xy", row_def)
                    Dim pntLinedata() As PNT2D
                    If geometry.ToLower.StartsWith("multilinestring") Then
                        pntLinedata = GeoListtoPolygon(geometry)
                    Else
                        pntLinedata = GeoListtoPolyline(geometry)
                    End If

                    gxml = ""
                    Dim xy2mgr As New clsToByteArray
                    gxml = xy2mgr.PointstoXML2(pntLinedata, "polyline")
                    Dim cntd As PNT2D = GetMidPointofPolyline2(pntLinedata)
                    layerdef("x1") = cntd.X
                    layerdef("y1") = cntd.Y
                    cntd = xy2mgr.GetMaxXY(pntLinedata)
                    pnt_extents(idx) = cntd
                    layerdef("maxx") = cntd.X
                    layerdef("maxy") = cntd.Y
                    cntd = xy2mgr.GetMinXY(pntLinedata)
                    layerdef("minx") = cntd.X
                    layerdef("miny") = cntd.Y
                    pttmin(idx) = cntd
                    layerdef("geometrytype") = "polyline"
                    layerdef("gslength") = MeasureDistanceLL2(pntLinedata)
                    layerdef("gsarea") = GetArea2LL2(pntLinedata)
                    layerdef("flagreview") = 0
                    layerdef("geocnt") = pntLinedata.Length
                    layerdef("m_arc") = ""
                    layerdef("m_arctype") = ""
                    layerdef("geometry") = gxml
            End Select

        Next

        'create layer object
        layerdef = m_DS.Tables(1).Rows.Add
        layerdef.Item("projection") = "Geographic"
        layerdef.Item("minimumzoom") = 1
        layerdef.Item("maximumzoom") = 19
        layerdef.Item("sdate") = DateTime.Now
        layerdef.Item("geometrytype") = geomType
        layerdef.Item("MaxDrawFeatures") = 500
        layerdef.Item("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
        layerdef.Item("Description") = "GeoSearch Layer"
        layerdef.Item("connectionstring") = "'"

        layerdef.Item("table") = ""
        layerdef.Item("xsourcefield") = ""
        layerdef.Item("ysourcefield") = ""
        layerdef.Item("allowodbcedit") = 0
        layerdef.Item("allowxmledit") = 0
        Dim xy As New clsToByteArray


        pttmax = xy.GetMaxXY(pnt_extents)
        layerdef.Item("maxx") = pttmax.X
        layerdef.Item("maxy") = pttmax.Y
        pttmax = xy.GetMinXY(pttmin)
        layerdef.Item("miny") = pttmax.Y
        layerdef.Item("minx") = pttmax.X

        Dim rect_extents(0 To 3) As PNT2D
        rect_extents(0).X = layerdef.Item("minx")
        rect_extents(0).Y = layerdef.Item("miny")
        rect_extents(1).X = layerdef.Item("minx")
        rect_extents(1).Y = layerdef.Item("maxy")
        rect_extents(2).X = layerdef.Item("maxx")
        rect_extents(2).Y = layerdef.Item("maxy")
        rect_extents(3).X = layerdef.Item("maxx")
        rect_extents(3).Y = layerdef.Item("miny")
        layerdef.Item("geometry") = xy.PointstoXML2(rect_extents, "polygon")

        Return m_DS
    End Function
    ''' <summary>
    ''' Reads the whole file as one string and splits it at each &lt;GsLayer&gt;, which must be
    ''' written in exactly that case because Replace is case-sensitive. The first piece is the
    ''' header, and each later piece is one record running up to the next such tag or the end of the
    ''' file, closing tag and trailing text included. Every record gets a row, and no step catches
    ''' errors, so any failure reaches the caller.
    ''' </summary>
    Friend Function ProcessXML(argFile As String) As DataSet

        m_Raw = IO.File.ReadAllText(argFile)
        m_Raw = m_Raw.Replace("<GsLayer>", "|")

        ' The split is on | because Replace has turned each tag into that one character. A |
        ' already in the file text becomes a split point too.
        Dim XMLArray() As String = m_Raw.Split("|")
        'handle fields

        Dim col_def As String = XMLArray(0)
        ' The header <Element Name: "pop"><Type: "Integer"><Length: "10"> becomes ,Element Name:
        ' pop>,Type: Integer>,Length: 10>. The comma split then gives an empty piece, which
        ' matches no key, followed by pieces that lose their > and are read as key: value. A comma
        ' inside a definition also splits it apart.
        col_def = col_def.Replace("""", "")
        col_def = col_def.Replace("<", ",")
        Dim colDef() As String = col_def.Split(",")
        Debug.WriteLine(col_def)

        Dim row_cur As String = ""
        Dim row_def As String
        Dim colData(0 To 2) As String
        Dim listColDefs As New List(Of String)
        'this creates the row definition for each geometry property
        For Each y As String In colDef
            y = y.Replace(">", "")

            Dim colary() As String = y.Split(":")
            Select Case colary(0).ToLower
                Case "element name"
                    colData(0) = colary(1).Trim
                Case "type"
                    Select Case colary(1).Trim.ToLower
                        Case "integer64", "real", "integer32", "double", "float", "integer"
                            colData(1) = "(number)"
                        Case "date"
                            colData(1) = "(date)"
                        Case Else
                            colData(1) = "(string)"
                    End Select

                Case "length"
                    colData(2) = colary(1).Trim
                    row_def = colData(0) & "^" & colData(1) & "^" & colData(2)

                    Select Case colData(0).ToLower
                        Case "muid_g", "x1", "y1", "minx", "maxx", "miny",
                     "maxy", "m_arc", "m_arctype", "geometry",
                     "geometrytype", "gslength", "gsarea", "flagreview",
                  "geocnt"
                        Case Else
                            listColDefs.Add(row_def)
                    End Select

            End Select
        Next
        Debug.WriteLine(listColDefs.Count)
        'row def created but write to gse inst_object needs to be parsed from record
        'need rules to create

        m_DS = BuildGseXMLDataset2(listColDefs)
        Dim strGeomType As String = ""
        Dim strValue As String = ""
        Dim pnts() As PNT2D
        Dim mydata() As PNT2D
        ' One slot per record: there are XMLArray.Length - 1 records, stored at idx - 1. A file
        ' without <GsLayer> gives empty arrays and no feature rows, but the layer row is still
        ' written.
        ReDim mydata(0 To XMLArray.Length - 2)
        ReDim pnts(0 To XMLArray.Length - 2)
        For idx As Integer = 1 To XMLArray.Length - 1
            Dim layerdef = m_DS.Tables(0).Rows.Add
            Dim strRecord As String = XMLArray(idx)
            strValue = GetXMLStringValue("geometrytype", strRecord)
            ' strGeomType keeps the record's geometrytype, while strValue is reused below as
            ' scratch for every column value.
            strGeomType = strValue
            'at this point need a list of fields, each gslayer will need to be populated into list 
            'geometry
            'xy

            For Each xcol As DataColumn In m_DS.Tables(0).Columns
                Dim tmp As String = xcol.Caption.ToLower
                Select Case tmp
                    Case "x1", "y1", "minx", "maxx", "miny",
                     "maxy", "m_arc", "m_arctype", "geometry",
                     "geometrytype", "gslength", "gsarea", "flagreview",
                  "geocnt"
                    Case Else
                        ' As in ProcessXML2, a muid_g value shorter than three characters is
                        ' replaced by a new GUID string.
                        If tmp = "muid_g" Then
                            strValue = ""
                            strValue = GetXMLStringValue(xcol.Caption.ToLower, strRecord)
                            If strValue.Length < 3 Then
                                Dim gd As System.Guid = Guid.NewGuid
                                strValue = gd.ToString
                            End If
                            layerdef(xcol.Caption) = strValue

                        Else
                            strValue = GetXMLStringValue(xcol.Caption.ToLower, strRecord)
                            If Not (strValue = "") And Not (strValue = "NULL") Then
                                If xcol.DataType.Name.ToLower = "datetime" Then
                                    If Not IsDate(strValue) Then
                                        'do nothing
                                    Else
                                        layerdef(xcol.Caption) = strValue
                                    End If
                                ElseIf xcol.MaxLength > 0 Then
                                    If strValue.Length > xcol.MaxLength Then
                                        layerdef(xcol.Caption) = strValue.Substring(0, xcol.MaxLength - 1)

                                    Else
                                        layerdef(xcol.Caption) = strValue
                                    End If
                                Else
                                    ' This plain assignment is unguarded, so a value the column
                                    ' cannot convert throws out of the function.
                                    layerdef(xcol.Caption) = strValue
                                End If
                            End If
                        End If

                End Select

            Next
            Select Case strGeomType.ToLower

                ' Point coordinates come from the x1 and y1 tags through Val, so a missing tag
                ' gives 0.
                Case "point"
                    'starting with point
                    Dim x1 As Double
                    Dim y1 As Double
                    Dim ppnt As PNT2D
                    'x1
                    strValue = GetXMLStringValue("x1", strRecord)
                    x1 = Val(strValue)
                    'y1
                    strValue = GetXMLStringValue("y1", strRecord)
                    y1 = Val(strValue)

                    layerdef("x1") = x1
                    layerdef("y1") = y1
                    layerdef("minx") = x1
                    layerdef("maxx") = x1
                    layerdef("miny") = y1
                    layerdef("maxy") = y1
                    ppnt.X = x1
                    ppnt.Y = y1

                    ' pnts gathers each record's upper corner and mydata its lower corner for the
                    ' layer extent.
                    pnts(idx - 1) = ppnt
                    mydata(idx - 1) = ppnt

                    layerdef("geometrytype") = "point"
                    layerdef("gslength") = 0
                    layerdef("gsarea") = 0
                    layerdef("flagreview") = 0
                    layerdef("geocnt") = 0
                    layerdef("m_arc") = ""
                    layerdef("m_arctype") = ""
                Case "polygon"
                    strValue = GetXMLStringValue("xy", strRecord)
                    Dim pntdata() As PNT2D = GeoListtoPolygon(strValue)
                    Dim gxml As String = ""
                    Dim xy2mgr As New clsToByteArray
                    gxml = xy2mgr.PointstoXML2(pntdata, "polygon")

                    Dim cntd As PNT2D = FindCentroid2(pntdata)
                    layerdef("x1") = cntd.X
                    layerdef("y1") = cntd.Y
                    cntd = xy2mgr.GetMaxXY(pntdata)
                    pnts(idx - 1) = cntd
                    layerdef("maxx") = cntd.X
                    layerdef("maxy") = cntd.Y
                    cntd = xy2mgr.GetMinXY(pntdata)
                    layerdef("minx") = cntd.X
                    layerdef("miny") = cntd.Y
                    mydata(idx - 1) = cntd
                    layerdef("geometrytype") = "polygon"
                    layerdef("gslength") = MeasureDistanceLL2(pntdata)
                    layerdef("gsarea") = GetArea2LL2(pntdata)
                    layerdef("flagreview") = 0
                    layerdef("geocnt") = pntdata.Length
                    layerdef("m_arc") = ""
                    layerdef("m_arctype") = ""
                    layerdef("geometry") = gxml
                Case "polyline"
                    strValue = GetXMLStringValue("xy", strRecord)
                    Dim pntLinedata() As PNT2D
                    ' As in the other XML readers, multilinestring text goes through
                    ' GeoListtoPolygon and other line text through GeoListtoPolyline.
                    If strValue.ToLower.StartsWith("multilinestring") Then
                        pntLinedata = GeoListtoPolygon(strValue)
                    Else
                        pntLinedata = GeoListtoPolyline(strValue)
                    End If

                    Dim gxml As String = ""
                    Dim xy2mgr As New clsToByteArray
                    gxml = xy2mgr.PointstoXML2(pntLinedata, "polyline")

                    Dim cntd As PNT2D = GetMidPointofPolyline2(pntLinedata)
                    layerdef("x1") = cntd.X
                    layerdef("y1") = cntd.Y
                    cntd = xy2mgr.GetMaxXY(pntLinedata)
                    pnts(idx - 1) = cntd
                    layerdef("maxx") = cntd.X
                    layerdef("maxy") = cntd.Y
                    cntd = xy2mgr.GetMinXY(pntLinedata)
                    layerdef("minx") = cntd.X
                    layerdef("miny") = cntd.Y
                    mydata(idx - 1) = cntd
                    layerdef("geometrytype") = "polyline"
                    layerdef("gslength") = MeasureDistanceLL2(pntLinedata)
                    layerdef("gsarea") = GetArea2LL2(pntLinedata)
                    layerdef("flagreview") = 0
                    layerdef("geocnt") = pntLinedata.Length
                    layerdef("m_arc") = ""
                    layerdef("m_arctype") = ""
                    layerdef("geometry") = gxml
            End Select
        Next
        'create layer object
        Dim layerdef_gslayer As DataRow = m_DS.Tables(1).Rows.Add
        layerdef_gslayer.Item("projection") = "Geographic"
        layerdef_gslayer.Item("minimumzoom") = 1
        layerdef_gslayer.Item("maximumzoom") = 19
        layerdef_gslayer.Item("sdate") = DateTime.Now
        ' strGeomType is the geometrytype of the last record in the file.
        layerdef_gslayer.Item("geometrytype") = strGeomType
        layerdef_gslayer.Item("MaxDrawFeatures") = 500
        layerdef_gslayer.Item("SearchPrompt") = "Search by " & m_DS.Tables("gslayer").Columns(0).Caption.ToUpper
        layerdef_gslayer.Item("Description") = "GeoSearch Layer"
        layerdef_gslayer.Item("connectionstring") = "'"

        layerdef_gslayer.Item("table") = ""
        layerdef_gslayer.Item("xsourcefield") = ""
        layerdef_gslayer.Item("ysourcefield") = ""
        layerdef_gslayer.Item("allowodbcedit") = 0
        layerdef_gslayer.Item("allowxmledit") = 0
        Dim xy As New clsToByteArray


        ' The layer's maxx and maxy come from GetMaxXY over pnts, and its minx and miny from
        ' GetMinXY over mydata.
        Dim pntnew As PNT2D = xy.GetMaxXY(pnts)
        layerdef_gslayer.Item("maxx") = pntnew.X
        layerdef_gslayer.Item("maxy") = pntnew.Y
        pntnew = xy.GetMinXY(mydata)
        layerdef_gslayer.Item("miny") = pntnew.Y
        layerdef_gslayer.Item("minx") = pntnew.X

        Dim rect_extents(0 To 3) As PNT2D
        rect_extents(0).X = layerdef_gslayer.Item("minx")
        rect_extents(0).Y = layerdef_gslayer.Item("miny")
        rect_extents(1).X = layerdef_gslayer.Item("minx")
        rect_extents(1).Y = layerdef_gslayer.Item("maxy")
        rect_extents(2).X = layerdef_gslayer.Item("maxx")
        rect_extents(2).Y = layerdef_gslayer.Item("maxy")
        rect_extents(3).X = layerdef_gslayer.Item("maxx")
        rect_extents(3).Y = layerdef_gslayer.Item("miny")
        layerdef_gslayer.Item("geometry") = xy.PointstoXML2(rect_extents, "polygon")

        Return m_DS
    End Function
    ''' <summary>
    ''' Returns the text between the first &lt;tag&gt; and the first &lt;/tag&gt; in the data,
    ''' searching a lowercased copy so that the tag's case in the data does not matter; the tag name
    ''' given must itself be lowercase. The result keeps the data's original case, so name in
    ''' "&lt;Name&gt;Oak St&lt;/Name&gt;" gives "Oak St". A missing opening tag gives an empty
    ''' string, while an opening tag with no closing tag after it makes Substring throw. A tag
    ''' holding attributes or spaces, such as &lt;name id=1&gt;, is not found.
    ''' </summary>
    Private Function GetXMLStringValue(argSearchString As String, argDataString As String) As String

        Dim x, xEnd As Integer
        Dim search As String = ""
        Dim strData As String = argDataString
        Dim srchStr As String = ""
        search = "<" & argSearchString & ">"

        x = strData.ToLower.IndexOf(search)
        If x >= 0 Then

            x = x + search.Length
            search = "</" & argSearchString & ">"
            xEnd = strData.ToLower.IndexOf(search)


            srchStr = strData.Substring(x, xEnd - x)
        End If
        Return srchStr
    End Function
End Class
