''' <summary>
''' Holds the settings for one quick-search source (table, field, search mode, field lists, order
''' text, grid extent) and turns a search string plus an optional longitude/latitude box into a SQL
''' SELECT string. Callers set the properties first, then call GetSQLWhere, which picks a builder by
''' the Type property: GDB, MS4 or AVL. Each builder doubles single quotes in the search text, adds
''' a spatial window centred on the box when one is given, adds the field comparison chosen by the
''' search type, and ends with the order text. Any exception, or an unrecognised Type, yields an
''' empty string.
''' </summary>
Public Class clsQS
    Private m_FileName As String = ""
    Private m_Prompt As String = ""
    Private m_Field As String = ""
    Private m_SQL As String = ""
    Private m_DB As String = ""
    ''' <summary>
    ''' Default comparison mode, used when a builder gets an empty argType; it is matched
    ''' case-insensitively against =, LIKE and LEFT.
    ''' </summary>
    Private m_SearchType As String = "LIKE"
    Private m_Projection As String = "GCS_WGS_1984.dat"
    Private m_ShapeType As String = "POINT"

    ''' <summary>
    ''' Appended verbatim after a single space at the end of each built query, so it must carry its
    ''' own ORDER BY keyword when sorting is wanted.
    ''' </summary>
    Private m_OrderBy As String = ""
    ''' <summary>
    ''' Column list spliced into the select list by the MS4 and AVL builders, followed by a comma
    ''' and then InfoFields.
    ''' </summary>
    Private m_LocFields As String = ""
    Private m_InfoFields As String = ""
    ''' <summary>
    ''' Chooses the builder in GetSQLWhere: GDB, MS4 or AVL, compared case-insensitively.
    ''' </summary>
    Private m_Type As String = ""
    Private m_Table As String = ""
    ''' <summary>
    ''' Grid divisor kept as text; the builders divide Width and Height by it through implicit
    ''' numeric conversion to cap the size of the search window.
    ''' </summary>
    Private m_idxGridSize As String = "-1"

    ''' <summary>
    ''' -1 means no cap; any other value, divided by idxGridSize, limits the box width before it is
    ''' halved. Height works the same way for the box height.
    ''' </summary>
    Private m_Width As Double = -1
    Private m_Height As Double = -1

    Public Property Height() As Double
        Get
            Return m_Height
        End Get
        Set(ByVal value As Double)
            m_Height = value
        End Set
    End Property

    Public Property Width() As Double
        Get
            Return m_Width
        End Get
        Set(ByVal value As Double)
            m_Width = value
        End Set
    End Property

    Public Property idxGridSize() As String
        Get
            Return m_idxGridSize
        End Get
        Set(ByVal value As String)
            m_idxGridSize = value
        End Set
    End Property

    Public Property Table() As String
        Get
            Return m_Table
        End Get
        Set(ByVal value As String)
            m_Table = value
        End Set
    End Property

    Public Property Type() As String
        Get
            Return m_Type
        End Get
        Set(ByVal value As String)
            m_Type = value
        End Set
    End Property

    Public Property LocFields() As String
        Get
            Return m_LocFields
        End Get
        Set(ByVal value As String)
            m_LocFields = value
        End Set
    End Property

    Public Property InfoFields() As String
        Get
            Return m_InfoFields
        End Get
        Set(ByVal value As String)
            m_InfoFields = value
        End Set
    End Property

    Public Property OrderBy() As String
        Get
            Return m_OrderBy
        End Get
        Set(ByVal value As String)
            m_OrderBy = value
        End Set
    End Property

    Public Property Projection() As String
        Get
            Return m_Projection
        End Get
        Set(ByVal value As String)
            m_Projection = value
        End Set
    End Property

    Public Property ShapeType() As String
        Get
            Return m_ShapeType
        End Get
        Set(ByVal value As String)
            m_ShapeType = value
        End Set
    End Property

    Public Property SearchType() As String
        Get
            Return m_SearchType
        End Get
        Set(ByVal value As String)
            m_SearchType = value
        End Set
    End Property

    Public Property DB() As String
        Get
            Return m_DB
        End Get
        Set(ByVal value As String)
            m_DB = value
        End Set
    End Property

    Public Property Field() As String
        Get
            Return m_Field
        End Get
        Set(ByVal value As String)
            m_Field = value
        End Set
    End Property

    Public Property Prompt() As String
        Get
            Return m_Prompt
        End Get
        Set(ByVal value As String)
            m_Prompt = value
        End Set
    End Property

    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property

    ''' <summary>
    ''' Builds m_SQL followed by a where on m_Field, with no spatial part; the comparison follows
    ''' the same =, LIKE and LEFT rules as the other builders.
    ''' </summary>
    Private Function GetSQLWhere2(ByVal argSearch As String, ByVal argType As String) As String
        Try
            Dim strSQL As String
            ' Doubling single quotes keeps the text inside the SQL string literal, e.g. O'Brien
            ' becomes O''Brien.
            argSearch = Replace(argSearch, "'", "''")
            strSQL = m_SQL & " where " & m_Field

            ' An empty argType falls back to m_SearchType. = matches exactly, LIKE wraps the text
            ' in % for a contains match, LEFT adds % only at the end for a starts-with match; any
            ' other value appends no comparison after the field name.
            Select Case If(argType = "", m_SearchType.ToUpper(), argType.ToUpper())
                Case "="
                    strSQL += " = '" & argSearch & "'"
                Case "LIKE"
                    strSQL += " like '%" & argSearch & "%'"
                Case "LEFT"
                    strSQL += " like '" & argSearch & "%'"
            End Select

            strSQL = strSQL & " " & m_OrderBy
            GetSQLWhere2 = strSQL
        Catch ex As Exception
            GetSQLWhere2 = ""
        End Try
    End Function

    ''' <summary>
    ''' Builds a query over the table joined to its _Shape_Index table, whose MinGX, MinGY, MaxGX
    ''' and MaxGY give each object's envelope; [L] stands for the table name and is replaced only
    ''' after the where text has been added.
    ''' </summary>
    Private Function GetSQLGDB(ByVal argSearch As String, ByVal argType As String, ByVal argLongMin As Double, ByVal argLatMin As Double, ByVal argLongMax As Double, ByVal argLatMax As Double) As String
        Try
            Dim strSQL As String
            Dim strBaseSQL As String
            Dim strSqlFrom As String
            Dim P1 As New PointF
            Dim P2 As New PointF
            Dim X As Double, Y As Double
            Dim W As Double, H As Double

            argSearch = Replace(argSearch, "'", "''")
            strSqlFrom = "(SELECT [L].*, MinGX, MinGY, MaxGX, MaxGY "
            strSqlFrom += "FROM [L] INNER JOIN [L]_Shape_Index ON [L].OBJECTID = [L]_Shape_Index.IndexedObjectId)"

            strBaseSQL = "select * from " & strSqlFrom

            ' A minimum longitude of exactly 0 signals that there is no spatial window, so the
            ' query then filters on the search text alone.
            If Not argLongMin = 0 Then
                P1.X = argLongMin
                P1.Y = argLatMin
                P2.X = argLongMax
                P2.Y = argLatMax
                P1 = TransformLatLng(P1)
                P2 = TransformLatLng(P2)

                ' Centre and full extent of the box; the extent is then capped by the grid cell
                ' size and halved into half-widths.
                X = (P1.X + P2.X) / 2
                Y = (P1.Y + P2.Y) / 2
                W = Math.Abs(P1.X - P2.X)
                H = Math.Abs(P1.Y - P2.Y)

                If Not m_Width = -1 Then
                    If W > m_Width / m_idxGridSize Then W = m_Width / m_idxGridSize
                End If
                If Not m_Height = -1 Then
                    If H > m_Height / m_idxGridSize Then H = m_Height / m_idxGridSize
                End If

                ' Halving turns the extent into a half-width; a zero half-width is widened to 1 so
                ' a zero-size box still gets a margin of one unit around the centre.
                W = W / 2
                H = H / 2
                If W = 0 Then W = 1
                If H = 0 Then H = 1

                ' Keeps rows whose envelope, grown by W on each side in x and by H in y, contains
                ' the centre point, which is the same as the envelope overlapping the W by H
                ' window around the centre.
                strBaseSQL += " where ([X] >= mingx - [W] and [X] <= maxgx + [W] and [Y] >= mingy - [H] and [Y] <= maxgy + [H])"
                ' Invariant culture keeps a dot as the decimal separator whatever the machine's
                ' locale, so a value such as 12.5 stays valid SQL.
                strBaseSQL = strBaseSQL.Replace("[X]", X.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[Y]", Y.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[W]", W.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[H]", H.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[L]", m_Table)

                ' With a window present the field test is joined with and; with empty search text
                ' no field test is added at all.
                If Not argSearch = "" Then
                    strSQL = strBaseSQL & " and " & m_Field
                Else
                    strSQL = strBaseSQL
                End If
            Else
                strBaseSQL = strBaseSQL.Replace("[L]", m_Table)

                If Not argSearch = "" Then
                    strSQL = strBaseSQL & " where " & m_Field
                Else
                    strSQL = strBaseSQL
                End If
            End If

            ' Only non-empty search text adds a comparison here, whereas the MS4 and AVL builders
            ' always add one.
            If Not argSearch = "" Then
                Select Case If(argType = "", m_SearchType.ToUpper(), argType.ToUpper())
                    Case "="
                        strSQL += " = '" & argSearch & "'"
                    Case "LIKE"
                        strSQL += " like '%" & argSearch & "%'"
                    Case "LEFT"
                        strSQL += " like '" & argSearch & "%'"
                End Select
            End If

            strSQL = strSQL & " " & m_OrderBy
            GetSQLGDB = strSQL
        Catch ex As Exception
            GetSQLGDB = ""
        End Try
    End Function

    ''' <summary>
    ''' Builds a query on a table with vehicleid, xcoord and ycoord columns, renaming vehicleid to
    ''' muid_g, with m_LocFields and m_InfoFields added to the select list.
    ''' </summary>
    Private Function GetSQLAVL(ByVal argSearch As String, ByVal argType As String, ByVal argLongMin As Double, ByVal argLatMin As Double, ByVal argLongMax As Double, ByVal argLatMax As Double) As String
        Try
            Dim strSQL As String
            Dim strBaseSQL As String
            Dim strFields As String
            ' The corners are held in PointF, so the coordinates are rounded to single precision
            ' before the centre and size are computed.
            Dim P1 As New PointF
            Dim P2 As New PointF
            Dim X As Double, Y As Double
            Dim W As Double, H As Double

            argSearch = Replace(argSearch, "'", "''")
            strBaseSQL = "select [F] from " & m_Table
            strFields = "vehicleid as muid_g, ycoord, xcoord, " & m_LocFields & "," & m_InfoFields
            strBaseSQL = strBaseSQL.Replace("[F]", strFields)

            If Not argLongMin = 0 Then
                P1.X = argLongMin
                P1.Y = argLatMin
                P2.X = argLongMax
                P2.Y = argLatMax

                ' Example: longitude 10 to 14 and latitude 20 to 22 give X=12, Y=21, W=4, H=2;
                ' with Width 100 and idxGridSize "50" the cap is 2, so W becomes 2 and H stays 2,
                ' and halving then gives 1 and 1.
                X = (P1.X + P2.X) / 2
                Y = (P1.Y + P2.Y) / 2
                W = Math.Abs(P1.X - P2.X)
                H = Math.Abs(P1.Y - P2.Y)

                If Not m_Width = -1 Then
                    If W > m_Width / m_idxGridSize Then W = m_Width / m_idxGridSize
                End If
                If Not m_Height = -1 Then
                    If H > m_Height / m_idxGridSize Then H = m_Height / m_idxGridSize
                End If

                W = W / 2
                H = H / 2

                ' There is no envelope here: each row is a point, kept when it lies within W and H
                ' of the centre; for the example above, xcoord between 11 and 13 and ycoord
                ' between 20 and 22. Zero half-widths are not widened in this builder.
                strBaseSQL += " where ([X] >= xcoord - [W] and [X] <= xcoord + [W] and [Y] >= ycoord - [H] and [Y] <= ycoord + [H])"
                strBaseSQL = strBaseSQL.Replace("[X]", X.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[Y]", Y.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[W]", W.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[H]", H.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[L]", m_Table)

                ' The field test is always appended, so empty search text with LIKE yields like
                ' '%%', which matches any non-null value.
                strSQL = strBaseSQL & " and " & m_Field
            Else
                strSQL = strBaseSQL & " where " & m_Field
            End If

            Select Case If(argType = "", m_SearchType.ToUpper(), argType.ToUpper())
                Case "="
                    strSQL += " = '" & argSearch & "'"
                Case "LIKE"
                    strSQL += " like '%" & argSearch & "%'"
                Case "LEFT"
                    strSQL += " like '" & argSearch & "%'"
            End Select

            strSQL = strSQL & " " & m_OrderBy
            GetSQLAVL = strSQL
        Catch ex As Exception
            GetSQLAVL = ""
        End Try
    End Function

    ''' <summary>
    ''' Same steps as GetSQLAVL, but on latitude and longitude columns, with id renamed to muid_g.
    ''' </summary>
    Private Function GetSQLMS4(ByVal argSearch As String, ByVal argType As String, ByVal argLongMin As Double, ByVal argLatMin As Double, ByVal argLongMax As Double, ByVal argLatMax As Double) As String
        Try
            Dim strSQL As String
            Dim strBaseSQL As String
            Dim strFields As String
            Dim P1 As New PointF
            Dim P2 As New PointF
            Dim X As Double, Y As Double
            Dim W As Double, H As Double

            argSearch = Replace(argSearch, "'", "''")
            strBaseSQL = "select [F] from " & m_Table
            strFields = "id as muid_g, latitude, longitude, " & m_LocFields & "," & m_InfoFields
            strBaseSQL = strBaseSQL.Replace("[F]", strFields)

            If Not argLongMin = 0 Then
                P1.X = argLongMin
                P1.Y = argLatMin
                P2.X = argLongMax
                P2.Y = argLatMax

                X = (P1.X + P2.X) / 2
                Y = (P1.Y + P2.Y) / 2
                W = Math.Abs(P1.X - P2.X)
                H = Math.Abs(P1.Y - P2.Y)

                If Not m_Width = -1 Then
                    If W > m_Width / m_idxGridSize Then W = m_Width / m_idxGridSize
                End If
                If Not m_Height = -1 Then
                    If H > m_Height / m_idxGridSize Then H = m_Height / m_idxGridSize
                End If

                W = W / 2
                H = H / 2

                ' Longitude is compared with X and latitude with Y, matching the order in which
                ' the box corners were stored.
                strBaseSQL += " where ([X] >= longitude - [W] and [X] <= longitude + [W] and [Y] >= latitude - [H] and [Y] <= latitude + [H])"
                strBaseSQL = strBaseSQL.Replace("[X]", X.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[Y]", Y.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[W]", W.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[H]", H.ToString(System.Globalization.CultureInfo.InvariantCulture))
                strBaseSQL = strBaseSQL.Replace("[L]", m_Table)

                strSQL = strBaseSQL & " and " & m_Field
            Else
                strSQL = strBaseSQL & " where " & m_Field
            End If

            Select Case If(argType = "", m_SearchType.ToUpper(), argType.ToUpper())
                Case "="
                    strSQL += " = '" & argSearch & "'"
                Case "LIKE"
                    strSQL += " like '%" & argSearch & "%'"
                Case "LEFT"
                    strSQL += " like '" & argSearch & "%'"
            End Select

            strSQL = strSQL & " " & m_OrderBy
            GetSQLMS4 = strSQL
        Catch ex As Exception
            GetSQLMS4 = ""
        End Try
    End Function

    ''' <summary>
    ''' Public entry point that dispatches on Type and passes every argument through unchanged.
    ''' Callers must set Type, Table and Field first; an unrecognised Type returns an empty string,
    ''' as does any exception.
    ''' </summary>
    Public Function GetSQLWhere(ByVal argSearch As String, ByVal argType As String, ByVal argLongMin As Double, ByVal argLatMin As Double, ByVal argLongMax As Double, ByVal argLatMax As Double) As String
        Try
            ' If Type has been set to Nothing, ToUpper throws and the catch turns that into an
            ' empty result.
            Select Case Type.ToUpper
                Case "GDB"
                    GetSQLWhere = GetSQLGDB(argSearch, argType, argLongMin, argLatMin, argLongMax, argLatMax)
                Case "MS4"
                    GetSQLWhere = GetSQLMS4(argSearch, argType, argLongMin, argLatMin, argLongMax, argLatMax)
                Case "AVL"
                    GetSQLWhere = GetSQLAVL(argSearch, argType, argLongMin, argLatMin, argLongMax, argLatMax)
                Case Else
                    GetSQLWhere = ""
            End Select
        Catch ex As Exception
            GetSQLWhere = ""
        End Try
    End Function

    Private Function TransformLatLng(ByVal argLatLng As PointF) As PointF
        Return Nothing
    End Function

End Class
