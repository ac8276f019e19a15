Imports System.Data.Odbc
''' <summary>
''' Geocoding engine over one ODBC database. InitializeSearch must run first: it fixes m_DBPath and
''' loads the prefix and street-type tables that StandardizeAddress relies on. FindAddress,
''' FindIntersection and FindBox fill m_Results, which GetResults and GetResultsbyIndex read back.
''' CalculateAddress works the other way, from a point to text, and fills the m_Calc fields. The
''' area filter fields are shared by every search, so whichever parser ran last sets the county, zip
''' and state limits for the queries that follow.
''' </summary>
Public Class clsXGGs
    Private m_RootPath As String = ""
    Private m_DBPath As String = ""
    ''' <summary>
    ''' Passed as the password argument to every query this class runs against m_DBPath. FindBox
    ''' opens its settings file with an empty password instead.
    ''' </summary>
    Private m_Pwd As String = "<database-password>"
    ''' <summary>
    ''' Becomes True only when the settings table yields a non-empty VERSION value, or when m_DBPath
    ''' names a .QS file. The type tables are loaded only in the first case.
    ''' </summary>
    Private m_Initialized As Boolean = False
    ''' <summary>
    ''' Always compared through Val, so "10.0" from a .QS file and "UNKNOWN" both count as 10 or
    ''' less. Val(m_dbVersion) &gt; 10 turns on the muid_g reads and FindBox's extent query.
    ''' </summary>
    Private m_dbVersion As String = ""
    Private m_Description As String = ""
    Private m_Projection As String = ""
    ''' <summary>
    ''' Upper-cased input after StandardizeAddress has removed county, zip, state, colons and
    ''' apostrophes. Unlike m_StandardAddress it still holds the leading house number, and
    ''' FindAddress hands it to FindPlaceName as is.
    ''' </summary>
    Private m_SearchString As String
    Private m_SplitString() As String
    ''' <summary>
    ''' -1 means the first word of the last parsed search was not numeric. Every road and address
    ''' search reads it to add a number filter and to decide whether to interpolate a position.
    ''' </summary>
    Private m_AddNum As Integer
    Private m_PreDir, m_Street, m_Type, m_PostDir As String
    ''' <summary>
    ''' Set from the first word only when that word is numeric and contains a decimal point ("12.5
    ''' ..." gives 12.5); otherwise -1. FindAddress runs the mile-point search only when it is above
    ''' zero.
    ''' </summary>
    Private m_MP As Single
    ''' <summary>
    ''' True while FindAddress runs its single retry search. The retried call sees the flag, clears
    ''' it and returns before it can retry again, so the recursion stops after one level.
    ''' </summary>
    Private m_ForceExit As Boolean
    ''' <summary>
    ''' Raw county, zip and state text from the comma-separated search. These are kept so
    ''' FindAddress can rebuild a retry string. The fields below hold the same values as LIKE
    ''' filters.
    ''' </summary>
    Private m_County, m_Zip, m_State As String
    ''' <summary>
    ''' Each holds a LIKE fragment such as " county like 'X%'", or is empty when unused. Every
    ''' search query appends each non-empty fragment with " and ", so whichever of
    ''' StandardizeAddress or FindIntersection ran last decides the area filters.
    ''' </summary>
    Private m_CountySQL, m_ZipSQL, m_StateSQL As String
    ''' <summary>
    ''' Row ids recorded by CalculateAddress for the nearest intersection, address or place point,
    ''' and road. -1 means none was found on the last call.
    ''' </summary>
    Private m_IDAddress, m_IDRoad, m_IDPlace, m_IDIntersection As Integer
    ''' <summary>
    ''' Text outputs of CalculateAddress, readable within the assembly. GetLocationString joins them
    ''' in a fixed order.
    ''' </summary>
    Friend m_CalcAddress As String = ""
    Friend m_CalcMP As String = ""
    Friend m_CalcPlace As String = ""
    Friend m_CalcStreet As String = ""
    Friend m_CalcCounty As String = ""
    Friend m_CalcState As String = ""
    ''' <summary>
    ''' Filled by CalculateAddress only when argFeatures is True. It grows by one element per
    ''' intersection, point and road segment read, and is reset to Nothing at the start of each
    ''' call.
    ''' </summary>
    Friend m_CalcFeatures() As clsXGFeature = Nothing

    ''' <summary>
    ''' Lookup tables loaded by InitializeSearch, with each count holding its array's length.
    ''' Prefixes come from xgprefix and m_SuffixTypes from xgsuffixdir. m_StreetTypes holds
    ''' alias/value pairs from xgsuffix, and m_StreetTypesU holds each distinct xgsuffix value once.
    ''' </summary>
    Private m_PrefixTypes() As clsStandardType
    Private m_SuffixTypes() As clsStandardType
    Private m_StreetTypes() As clsStandardType
    Private m_StreetTypesU() As clsStandardType
    Private m_PrefixCnt, m_SuffixCnt, m_StrTypCnt, m_StrTypCntU As Integer
    ''' <summary>
    ''' Set by GetGoGeoSearchInfo and read by GetResults, which uses them to decide whether a
    ''' projection file must be loaded before writing latitude and longitude.
    ''' </summary>
    Private m_IsWGS84 As Boolean = False
    Private m_GoProjection As String = ""
    ''' <summary>
    ''' Returns the stored error text, which starts as "None".
    ''' </summary>
    Public Function GetLastErrorMessage() As String
        Return m_LastErrorMsg
    End Function
    Private m_SearchType As Integer
    Private m_LastErrorMsg As String = "None"
    Friend Property RootPath() As String
        Get
            Return m_RootPath
        End Get
        Set(ByVal value As String)
            m_RootPath = value
        End Set
    End Property
    Friend ReadOnly Property StandardAddress() As String
        Get
            Return m_StandardAddress
        End Get
    End Property
    ''' <summary>
    ''' Always 0, 1, 2 or 4, the only values StandardizeAddress assigns, with 0 as the starting
    ''' value.
    ''' </summary>
    Friend ReadOnly Property StandardType() As Integer
        Get
            Return m_StandardType
        End Get
    End Property
    ''' <summary>
    ''' -1 when the last parsed search had no leading number.
    ''' </summary>
    Friend ReadOnly Property AddNum() As Integer
        Get
            Return m_AddNum
        End Get
    End Property

    ''' <summary>
    ''' Starts with a fixed root folder and mirrors it into the shared g_Rootpath.
    ''' </summary>
    Sub New()
        m_RootPath = "c:\GSEPublish\"
        g_Rootpath = m_RootPath
    End Sub

    ''' <summary>
    ''' Builds a clsQS from a .QS text file. InitializeSearch uses only its prompt and projection.
    ''' </summary>
    Friend Function GetQSInfo(ByVal argDBPath As String) As clsQS
        Dim l_main, l_path As String
        Dim l_QS As clsQS
        l_path = ""
        l_main = ""
        ' The whole file is treated as one '|'-separated record. It must have at least twelve
        ' fields, because indices 0 to 11 are read without a length check and a shorter record
        ' throws to the caller.
        Dim l_Data As String = ReadTextFile(argDBPath)
        Dim l_temp As String = l_Data
        Dim l_Dta() As String = l_temp.Split("|")
        l_QS = New clsQS
        With l_QS
            .FileName = argDBPath
            GetFileName(.FileName, l_main, l_path)
            .Prompt = l_Dta(2).Trim
            .DB = l_Dta(0).Trim
            If .DB.ToUpper.StartsWith("DSN=") Then
                'do not do anything
            ElseIf .DB.ToUpper.StartsWith("HTTP://") Then
                'do not do anything
            Else
                .DB = l_path & .DB.TrimStart("\")
            End If
            .Table = l_Dta(1).Trim
            ' From here on the fields are upper-cased; the prompt, DB and table keep their case.
            .LocFields = l_Dta(3).Trim.ToUpper
            .InfoFields = l_Dta(4).Trim.ToUpper
            .OrderBy = l_Dta(5).Trim.ToUpper
            .Field = l_Dta(6).Trim.ToUpper
            .SearchType = l_Dta(7).Trim.ToUpper
            .Projection = l_Dta(8).Trim.ToUpper
            .ShapeType = l_Dta(9).Trim.ToUpper
            .Type = l_Dta(10).Trim.ToUpper
            .idxGridSize = l_Dta(11).Trim.ToUpper

        End With
        Return l_QS
    End Function
    ''' <summary>
    ''' Opens a search database and must precede any Find* or CalculateAddress call, since those
    ''' query m_DBPath and depend on the type tables loaded here. Returns m_Initialized, or False
    ''' when the file is missing or anything throws.
    ''' </summary>
    Public Function InitializeSearch(ByVal argDBPath As String) As Boolean
        Dim l_cn As clsCN
        Dim l_dr As DataTableReader
        Dim l_StripedDS As DataSet


        Try
            l_cn = New clsCN
            m_RootPath = GetRootPath2()
            m_DBPath = argDBPath
            m_Initialized = False
            ' A path that does not exist as given is retried relative to m_RootPath. If neither
            ' exists, nothing is read and the result is False.
            If IO.File.Exists(argDBPath) = False Then
                m_DBPath = m_RootPath & m_DBPath
            End If
            If IO.File.Exists(m_DBPath) Then
                m_Initialized = False
                'Check if this is a QS file
                If m_DBPath.ToUpper.EndsWith(".QS") Then
                    Dim l_qs As clsQS
                    l_qs = GetQSInfo(m_DBPath)
                    m_dbVersion = "10.0"
                    m_Description = l_qs.Prompt
                    m_Projection = l_qs.Projection
                    l_qs = Nothing
                    m_Initialized = True
                    Return True
                End If

                ' Each settings value is tried first with column option and, if clsCN returns
                ' Nothing, again with option1, so either column name works. The value is taken
                ' from column index 1 of the first row only.
                l_StripedDS = l_cn.modGetOdbcDataSet(m_DBPath, "select * from settings where option = 'VERSION'", _
                                                    "settings", m_Pwd)
                If l_StripedDS Is Nothing Then
                    l_StripedDS = l_cn.modGetOdbcDataSet(m_DBPath, "select * from settings where option1 = 'VERSION'", _
                                                        "settings", m_Pwd)
                End If

                If l_StripedDS Is Nothing = False Then
                    'get version
                    l_dr = l_StripedDS.CreateDataReader
                    While l_dr.Read
                        ' A null in this column cannot convert to String; the exception is caught
                        ' below and the method returns False.
                        m_dbVersion = l_dr.Item(1)
                        Exit While
                    End While
                    ' An empty version leaves the database unusable: m_dbVersion becomes "UNKNOWN"
                    ' and the type tables are skipped, though the description and projection are
                    ' still read.
                    If m_dbVersion <> "" Then
                        m_Initialized = True
                    Else
                        m_dbVersion = "UNKNOWN"
                        m_Initialized = False

                    End If
                End If
                'get description
                l_StripedDS = l_cn.modGetOdbcDataSet(m_DBPath, "select * from settings where option = 'DESCRIPTION'", _
                                                    "settings", m_Pwd)
                If l_StripedDS Is Nothing Then
                    l_StripedDS = l_cn.modGetOdbcDataSet(m_DBPath, "select * from settings where option1 = 'DESCRIPTION'", _
                                                        "settings", m_Pwd)
                End If
                If l_StripedDS Is Nothing = False Then
                    l_dr = l_StripedDS.CreateDataReader
                    While l_dr.Read
                        m_Description = l_dr.Item(1)
                        Exit While
                    End While
                End If
                'get projection
                l_StripedDS = l_cn.modGetOdbcDataSet(m_DBPath, "select * from settings where option = 'PROJECTION'", _
                                                    "settings", m_Pwd)
                If l_StripedDS Is Nothing Then
                    l_StripedDS = l_cn.modGetOdbcDataSet(m_DBPath, "select * from settings where option1 = 'PROJECTION'", _
                                                        "settings", m_Pwd)
                End If
                If l_StripedDS Is Nothing = False Then
                    l_dr = l_StripedDS.CreateDataReader
                    While l_dr.Read
                        m_Projection = l_dr.Item(1)
                        Exit While
                    End While
                End If
            End If
            If m_Initialized = True Then

                'Load Type Tables
                Dim l_strType As clsStandardType
                Dim l_dr2 As DataTableReader
                l_dr2 = Nothing
                l_strType = Nothing
                ' xgsuffix rows feed two tables. This query stores every alias/name/value triple,
                ' which TestforStrType uses to turn an alias into its value. The grouped query
                ' below keeps each suffix value once, for IsValidStrType.
                l_dr2 = l_cn.modGetOdbcDataReader(m_DBPath, "select * from xgsuffix", "settings", m_Pwd)
                If l_dr2 Is Nothing = False Then
                    While l_dr2.Read
                        l_strType = AddStreetType()
                        l_strType.TypeAlias = l_dr2.Item("suffixalias")
                        l_strType.TypeName = l_dr2.Item("suffixname")
                        l_strType.TypeValue = l_dr2.Item("suffix")
                    End While
                End If
                l_dr2 = l_cn.modGetOdbcDataReader(m_DBPath, "select suffix from xgsuffix group by suffix", "settings", m_Pwd)
                If l_dr2 Is Nothing = False Then
                    While l_dr2.Read
                        l_strType = AddStreetTypeU()
                        l_strType.TypeAlias = l_dr2.Item("suffix")
                        l_strType.TypeName = l_dr2.Item("suffix")
                        l_strType.TypeValue = l_dr2.Item("suffix")
                    End While
                End If
                ' Prefix directions. IsValidPreDir compares only against the prefix column, so an
                ' alias in prefixalias is not accepted as a direction.
                l_dr2 = l_cn.modGetOdbcDataReader(m_DBPath, "select * from xgprefix", "settings", m_Pwd)
                If l_dr2 Is Nothing = False Then
                    While l_dr2.Read
                        l_strType = AddPrefixType()
                        l_strType.TypeAlias = l_dr2.Item("prefixalias")
                        l_strType.TypeName = l_dr2.Item("prefixname")
                        l_strType.TypeValue = l_dr2.Item("prefix")
                    End While
                End If

                l_dr2 = l_cn.modGetOdbcDataReader(m_DBPath, "select * from xgsuffixdir", "settings", m_Pwd)
                If l_dr2 Is Nothing = False Then
                    While l_dr2.Read
                        l_strType = AddSuffixType()
                        l_strType.TypeAlias = l_dr2.Item("suffixdiralias")
                        l_strType.TypeName = l_dr2.Item("suffixdirname")
                        l_strType.TypeValue = l_dr2.Item("suffixdir")
                    End While
                End If
                l_dr2 = Nothing
                GC.Collect()
            End If
            Return m_Initialized
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private m_Results() As clsXGGeoCodeResults
    Private m_ResultsCnt As Integer
    ''' <summary>
    ''' ReDim to -1 leaves an empty array rather than Nothing, so GetResults still finds m_Results
    ''' set and simply writes no rows.
    ''' </summary>
    Private Sub ClearResults()
        m_ResultsCnt = 0
        ReDim m_Results(m_ResultsCnt - 1)
    End Sub
    ''' <summary>
    ''' Each call copies the array to grow it by one. The per-search caps of 101, 501 or 5001 rows
    ''' limit how far it grows in one call.
    ''' </summary>
    Private Sub AddtoResults(ByVal argResult As clsXGGeoCodeResults)

        m_ResultsCnt += 1
        ReDim Preserve m_Results(m_ResultsCnt - 1)
        m_Results(m_ResultsCnt - 1) = argResult

    End Sub
    ''' <summary>
    ''' Replaces each "&lt;GsWebService&gt;" token with the root folder after CheckforSlash. If
    ''' anything throws, such as on a Nothing argument, the input is returned unchanged.
    ''' </summary>
    Public Function TranslatePath(ByVal argPath As String) As String
        Try
            m_RootPath = GetRootPath2()
            Return argPath.Replace("<GsWebService>", CheckforSlash(m_RootPath))
        Catch ex As Exception
            Return argPath
        End Try
    End Function
    ''' <summary>
    ''' No bounds check: argIndex must lie from 0 to the result count minus one, or an
    ''' IndexOutOfRangeException reaches the caller.
    ''' </summary>
    Public Function GetResultsbyIndex(ByVal argIndex As Integer) As clsXGGeoCodeResults
        Return m_Results(argIndex)
    End Function
    ''' <summary>
    ''' The layout depends on m_StandardType: 0 is plain words, 1 is PREDIR|NAME, 2 is
    ''' PREDIR|NAME|TYPE and 4 is NAME|TYPE. FindAddressType1, 2 and 4 split it on '|' and read the
    ''' pieces by position, so the form and the type must stay in step.
    ''' </summary>
    Private m_StandardAddress As String
    Private m_StandardType As Integer

    ''' <summary>
    ''' Searches the inter table for a street pair and replaces m_Results. Input is "street1,
    ''' street2, county, zip, state", where only the first piece is needed. Returns 1 whether or not
    ''' anything matched, and -1 only when an exception occurs.
    ''' </summary>
    Public Function FindIntersection(ByVal argSearchString As String) As Integer
        Try
            Dim l_SQL As String
            Dim l_sch() As String
            Dim l_Address As String
            Dim l_Dr As DataTableReader
            Dim l_Result As clsXGGeoCodeResults
            Dim l_cn As clsCN
            Dim l_searchstring As String
            Dim i As Integer
            l_SQL = ""
            l_Address = ""
            l_cn = New clsCN
            ' Doubling apostrophes keeps names such as O'BRIEN inside the quoted LIKE literals.
            l_searchstring = argSearchString.Replace("'", "''")

            ClearResults()
            ' These shared filters are reset here. Afterwards they reflect this intersection input
            ' and stay in force for later searches until StandardizeAddress resets them.
            m_StateSQL = ""
            m_ZipSQL = ""
            m_CountySQL = ""


            Dim l_Arry() As String = l_searchstring.Split(",")
            ' Cases follow the comma count. The first two pieces become the street text, and the
            ' third, fourth and fifth become county, zip and state prefix filters when not empty.
            ' For example, "MAIN,OAK,,40601" keeps "MAIN,OAK" and adds only the zip filter.
            Select Case l_Arry.Length - 1
                Case 0

                    l_Address = l_Arry(0)
                Case 1

                    l_Address = l_Arry(0) & "," & l_Arry(1)

                Case 2

                    l_Address = l_Arry(0) & "," & l_Arry(1)
                    If l_Arry(2) <> "" Then
                        m_CountySQL = " county like '" & l_Arry(2) & "%'"
                    End If

                Case 3

                    l_Address = l_Arry(0) & "," & l_Arry(1)
                    If l_Arry(2) <> "" Then
                        m_CountySQL = " county like '" & l_Arry(2) & "%'"
                    End If
                    If l_Arry(3) <> "" Then
                        m_ZipSQL = " zipcode like '" & l_Arry(3) & "%'"
                    End If
                Case 4

                    l_Address = l_Arry(0) & "," & l_Arry(1)
                    If l_Arry(2) <> "" Then
                        m_CountySQL = " county like '" & l_Arry(2) & "%'"
                    End If
                    If l_Arry(3) <> "" Then
                        m_ZipSQL = " zipcode like '" & l_Arry(3) & "%'"
                    End If
                    If l_Arry(4) <> "" Then
                        m_StateSQL = " state like '" & l_Arry(4) & "%'"
                    End If
            End Select

            ' An input such as "MAIN," yields "MAIN," here. Removing the trailing comma makes the
            ' split below give one street, instead of an empty street2 whose '%%' pattern would
            ' match any non-null name.
            If l_Address.EndsWith(",") Then
                l_Address = l_Address.Remove(l_Address.Length - 1)
            End If

            l_sch = l_Address.Split(",")
            ' Street pieces match anywhere in the name, so "OAK" also finds "OAKLAND". The first
            ' piece is tested against street1 and the second against street2, so swapping them can
            ' change the hits.
            If l_sch.Length = 1 Then
                l_SQL = "select * from inter where street1 like '%" & l_sch(0).Trim & "%' "
            ElseIf l_sch.Length = 2 Then
                l_SQL = "select * from inter where street1 like '%" & l_sch(0).Trim & "%' "
                l_SQL = l_SQL + " and street2 like '%" & l_sch(1).Trim & "%' "
            End If
            If m_CountySQL <> "" Then
                l_SQL = l_SQL & " and " & m_CountySQL
            End If

            If m_ZipSQL <> "" Then
                l_SQL = l_SQL & " and " & m_ZipSQL
            End If
            If m_StateSQL <> "" Then
                l_SQL = l_SQL & " and " & m_StateSQL
            End If
            l_SQL = l_SQL & " order by street1"
            l_Dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "Intersection", m_Pwd)
            If l_Dr Is Nothing = False Then
                While l_Dr.Read
                    l_Result = New clsXGGeoCodeResults
                    ' Null text columns become "UNK" and null coordinates 0, so every result has
                    ' values GetResults can write.
                    If Not IsDBNull(l_Dr("location")) Then
                        l_Result.FullStreet = l_Dr("location")
                    Else
                        l_Result.FullStreet = "UNK"
                    End If
                    l_Result.FeatureType = "INTER"
                    If Not IsDBNull(l_Dr("city")) Then
                        l_Result.City = l_Dr("city")
                    Else
                        l_Result.City = "UNK"
                    End If
                    If Not IsDBNull(l_Dr("county")) Then
                        l_Result.County = l_Dr("county")
                    Else
                        l_Result.County = "UNK"
                    End If
                    If Not IsDBNull(l_Dr("state")) Then
                        l_Result.State = l_Dr("state")
                    Else
                        l_Result.State = "UNK"
                    End If
                    If Not IsDBNull(l_Dr("zipcode")) Then
                        l_Result.ZipCode = l_Dr("zipcode")
                        Debug.WriteLine(l_Result.ZipCode)
                    Else
                        l_Result.ZipCode = "UNK"
                    End If
                    If Not IsDBNull(l_Dr("x1")) Then
                        l_Result.X1 = l_Dr("x1")
                    Else
                        l_Result.X1 = 0
                    End If
                    If Not IsDBNull(l_Dr("y1")) Then
                        l_Result.y1 = l_Dr("y1")
                    Else
                        l_Result.y1 = 0
                    End If
                    AddtoResults(l_Result)
                    ' The counter is tested after each add, so at most 501 intersections are kept.
                    i += 1
                    If i > 500 Then
                        Exit While
                    End If

                End While
            End If

            Return 1

        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Forward-geocode entry point. StandardizeAddress parses the text into the number, mile point,
    ''' standard form and area filters. The searches that match that form then append to m_Results
    ''' in the order they are called. Only argSearchType 0 searches directly, though any empty
    ''' result can still start the type-0 retry below. Returns 1 normally and -1 on an exception.
    ''' </summary>
    Public Function FindAddress(ByVal argSearchString As String, ByVal argSearchType As Integer) As Integer
        Try
            ' Reset before parsing. StandardizeAddress sets m_AddNum again but changes m_MP only
            ' when the first word is numeric, so this reset keeps an old mile point out of the
            ' search.
            m_AddNum = -1
            m_MP = -1
            Dim l_arry() As String

            StandardizeAddress(argSearchString)
            ClearResults()
            Select Case argSearchType
                'Search Everything
                Case 0
                    ' When a number is present, FindAddressLayer runs first, which puts matching
                    ' address points ahead of interpolated road hits in m_Results. Without a
                    ' number, places and roads come first.
                    Select Case m_StandardType
                        Case 0
                            'Check for Addnum
                            If m_AddNum > -1 Then
                                ' For "12.5 I65" the implicit conversion rounds the first word to
                                ' 12 for m_AddNum, while m_MP is 12.5. The address, place and road
                                ' searches therefore use 12, and the mile-point search also runs.
                                FindAddressLayer(m_SearchString)
                                FindPlaceName(m_SearchString)
                                FindAddressType0()
                                'Find MP
                                If m_MP > 0 Then
                                    FindMPType0()
                                End If
                            Else
                                FindPlaceName(m_SearchString)
                                FindAddressType0()
                                FindAddressLayer(m_SearchString)
                            End If
                        Case 1
                            'Check for Addnum
                            If m_AddNum > -1 Then
                                FindAddressLayer(m_SearchString)
                                FindAddressType1()
                            Else
                                FindAddressType1()
                                FindAddressLayer(m_SearchString)
                            End If
                        Case 2
                            'Check for Addnum
                            If m_AddNum > -1 Then
                                FindAddressLayer(m_SearchString)
                                FindAddressType2()
                            Else
                                FindAddressType2()
                                FindAddressLayer(m_SearchString)
                            End If
                        Case 3

                        Case 4
                            'Check for Addnum
                            If m_AddNum > -1 Then
                                FindAddressLayer(m_SearchString)
                                FindAddressType4()
                            Else
                                FindAddressType4()
                                FindAddressLayer(m_SearchString)
                            End If
                        Case 5

                    End Select
                Case 1
                    'Search Addresses
                Case 2
                    'Search Places
                Case 3
                    'Search Major Roads
            End Select
            ' A retried call ends here: it clears the flag and returns without retrying, whatever
            ' it found.
            If m_ForceExit Then
                m_ForceExit = False
                Return 1
            End If
            ' When nothing matched, one simpler search is retried, but only if the raw input has
            ' more than one space-separated word. With a house number, the street type and any
            ' leading direction are dropped: "123 N MAIN ST" and "123 MAIN ST" both retry as "123
            ' MAIN". That retry carries no county, zip or state.
            If m_ResultsCnt = 0 Then
                m_ForceExit = True
                Dim l_Address() As String = argSearchString.Split(" ")
                If l_Address.Length > 1 Then
                    If m_AddNum > 0 Then
                        If IsValidPreDir(l_Address(1)) Then
                            If l_Address.Length > 2 Then
                                FindAddress(m_AddNum.ToString & " " & l_Address(2), 0)
                            End If
                        Else
                            FindAddress(m_AddNum.ToString & " " & l_Address(1), 0)
                        End If

                    Else
                        ' Without a number, only the first word is retried, rebuilt with whichever
                        ' of county, zip and state were given. Each block below matches one
                        ' combination of filled and empty filters. For "MAIN ST,ADAMS" the first
                        ' word is "MAIN" and the retry is "MAIN,ADAMS".
                        m_StandardType = 0
                        'Try an address with a county state and zip
                        If m_StateSQL <> "" Then
                            If m_ZipSQL <> "" Then
                                If m_CountySQL <> "" Then
                                    FindAddress(l_Address(0) & "," & m_County & "," & m_Zip & "," & m_State, 0)
                                End If
                            End If
                        End If
                        'Try an address with a county and zip
                        If m_CountySQL <> "" Then
                            If m_ZipSQL <> "" Then
                                If m_StateSQL = "" Then
                                    FindAddress(l_Address(0) & "," & m_County & "," & m_Zip, 0)
                                End If
                            End If
                        End If
                        'Try an address with just a county
                        If m_CountySQL <> "" Then
                            If m_ZipSQL = "" Then
                                If m_StateSQL = "" Then
                                    FindAddress(l_Address(0) & "," & m_County, 0)
                                End If
                            End If
                        End If
                        'Try an address with just a zip
                        If m_CountySQL = "" Then
                            If m_ZipSQL <> "" Then
                                If m_StateSQL = "" Then
                                    FindAddress(l_Address(0) & ",," & m_Zip, 0)
                                End If
                            End If
                        End If
                        'Try an address with just a state
                        If m_CountySQL = "" Then
                            If m_ZipSQL = "" Then
                                If m_StateSQL <> "" Then
                                    FindAddress(l_Address(0) & ",,," & m_State, 0)
                                End If
                            End If
                        End If
                        'Try an address with a county and state
                        If m_CountySQL <> "" Then
                            If m_ZipSQL = "" Then
                                If m_StateSQL <> "" Then
                                    FindAddress(l_Address(0) & "," & m_County & ",," & m_State, 0)
                                End If
                            End If
                        End If
                        'Try an address with a zip and state
                        If m_CountySQL = "" Then
                            If m_ZipSQL <> "" Then
                                If m_StateSQL <> "" Then
                                    FindAddress(l_Address(0) & ",," & m_Zip & "," & m_State, 0)
                                End If
                            End If
                        End If
                        'Try an address with no county, state, or zip
                        If m_CountySQL = "" Then
                            If m_ZipSQL = "" Then
                                If m_StateSQL = "" Then
                                    FindAddress(l_Address(0), 0)
                                End If
                            End If
                        End If
                    End If
                End If


            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Case-insensitive match against the prefix values loaded from xgprefix. Aliases are not
    ''' consulted, and an empty table or any exception gives False.
    ''' </summary>
    Private Function IsValidPreDir(ByVal argString As String) As Boolean
        Try
            Dim i As Integer
            Dim l_Type As clsStandardType
            argString = argString.ToUpper
            For i = 0 To m_PrefixCnt - 1
                l_Type = m_PrefixTypes(i)
                If l_Type.TypeValue.ToUpper = argString Then
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Maps a street-type alias to its standard value, upper-cased. If xgsuffix held alias AVENUE
    ''' with suffix AVE, "avenue" would return "AVE". No match returns empty text, which
    ''' StandardizeAddress treats as not a type.
    ''' </summary>
    Private Function TestforStrType(ByVal argString As String) As String
        Try
            Dim i As Integer
            Dim l_Type As clsStandardType
            argString = argString.ToUpper
            For i = 0 To m_StrTypCnt - 1
                l_Type = m_StreetTypes(i)
                If l_Type.TypeAlias.ToUpper = argString Then
                    Return l_Type.TypeValue.ToUpper
                End If
            Next

            Return ""
        Catch ex As Exception
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Looks up address points in qryaddsessions by full name. It builds the name from
    ''' m_StandardAddress, not from its argument, with each '|' turned into a space, and adds an
    ''' exact add_num filter when a number was parsed.
    ''' </summary>
    Private Function FindAddressLayer(ByVal argSearchString As String) As Integer
        Try
            Dim l_SQL As String
            Dim l_Address As String
            Dim l_Dr As DataTableReader
            Dim l_Result As clsXGGeoCodeResults
            Dim l_cn As New clsCN
            Dim l_nf As Boolean
            Dim l_ca As Boolean
            Dim l_ls As Integer
            Dim i, j As Integer

            ' Plain-word searches (type 0) get a leading wildcard, so the words may appear
            ' anywhere in fullname; parsed forms must match from the start. For "123 N MAIN ST"
            ' the filter is add_num = 123 and fullname like 'N MAIN ST%'.
            If m_StandardType = 0 Then
                l_Address = "%" & m_StandardAddress.Replace("|", " ")
            Else
                l_Address = m_StandardAddress.Replace("|", " ")
            End If
            If m_AddNum > -1 Then
                l_SQL = "Select * from qryaddsessions where add_num = " & Format(m_AddNum) & " and fullname like '" & l_Address & "%'"
            Else
                l_SQL = "Select * from qryaddsessions where  fullname like '" & l_Address & "%'"
            End If


            If m_CountySQL <> "" Then
                l_SQL = l_SQL & " and " & m_CountySQL
            End If

            If m_ZipSQL <> "" Then
                l_SQL = l_SQL & " and " & m_ZipSQL
            End If
            If m_StateSQL <> "" Then
                l_SQL = l_SQL & " and " & m_StateSQL
            End If

            l_SQL = l_SQL & " ORDER BY FULLNAME, ADD_NUM"
            l_Dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "Addresses", m_Pwd)
            If l_Dr Is Nothing = False Then
                l_nf = False
                l_ca = False
                j = 0
                i = 0
                ' Optional columns are detected once from the schema. INFO1 enables reading INFO1
                ' to INFO5 together with FINFO1 to FINFO5, which must then exist too. M_ARCTYPE
                ' enables building geometry from m_arc.
                For j = 0 To l_Dr.FieldCount - 1
                    If l_Dr.GetName(j).ToUpper = "INFO1" Then
                        l_nf = True
                    End If
                    If l_Dr.GetName(j).ToUpper = "M_ARCTYPE" Then
                        l_ca = True
                    End If
                Next
                While l_Dr.Read

                    l_Result = New clsXGGeoCodeResults

                    If l_nf = True Then
                        If l_nf = True Then
                            ' Five slots, indices 0 to 4, are filled from columns numbered 1 to 5.
                            ' GetResults later uses each FInfo entry as a column name and the
                            ' matching Info entry as its value.
                            ReDim l_Result.Info(4)
                            ReDim l_Result.FInfo(4)
                            i = 0
                            Do
                                If Not IsDBNull(l_Dr("INFO" & Format(i + 1))) Then
                                    l_Result.Info(i) = l_Dr("info" & Format(i + 1))
                                Else
                                    l_Result.Info(i) = ""
                                End If
                                If Not IsDBNull(l_Dr("FINFO" & Format(i + 1))) Then
                                    l_Result.FInfo(i) = l_Dr("finfo" & Format(i + 1))
                                Else
                                    l_Result.FInfo(i) = ""
                                End If
                                i += 1
                            Loop Until i > 4
                        End If
                    End If
                    If l_ca = True Then
                        Dim l_tba As New clsToByteArray
                        If Not IsDBNull(l_Dr("m_arctype")) Then
                            ' Only the types polygon and polyline, in any case, produce geometry
                            ' text. clsToByteArray turns the m_arc bytes into points and then into
                            ' markup.
                            If l_Dr("m_arctype").ToString.ToLower = "polygon" Then
                                l_Result.gsPolygon = l_tba.PointstoXML(l_tba.ByteArraytoPoints(l_Dr("m_arc")), "polygon")
                            ElseIf l_Dr("m_arctype").ToString.ToLower = "polyline" Then
                                l_Result.gsPolyline = l_tba.PointstoXML(l_tba.ByteArraytoPoints(l_Dr("m_arc")), "polyline")
                            End If
                        End If
                    End If
                    ' fulladd, x1 and y1 are read without null checks. A null there throws and the
                    ' routine returns -1, leaving the rows already added in m_Results.
                    l_Result.FullStreet = l_Dr("fullADD")
                    l_Result.FeatureType = "ADDRESS"
                    If Not IsDBNull(l_Dr("city")) Then
                        l_Result.City = l_Dr("city")
                    Else
                        l_Result.City = ""
                    End If
                    If Not IsDBNull(l_Dr("county")) Then
                        l_Result.County = l_Dr("county")
                    Else
                        l_Result.County = ""
                    End If
                    If Not IsDBNull(l_Dr("state")) Then
                        l_Result.State = l_Dr("state")
                    Else
                        l_Result.State = ""
                    End If
                    If Not IsDBNull(l_Dr("zipcode")) Then
                        l_Result.ZipCode = l_Dr("zipcode")
                    Else
                        l_Result.ZipCode = ""
                    End If
                    ' muid_g is read only for databases whose version is above 10; otherwise MUIDG
                    ' keeps the result object's default.
                    If Val(m_dbVersion) > 10 Then
                        If Not IsDBNull(l_Dr("muid_g")) Then
                            l_Result.MUIDG = l_Dr("muid_g")
                        Else
                            l_Result.MUIDG = ""
                        End If
                    End If
                    If Not IsDBNull(l_Dr("layername")) Then
                        l_Result.LayerName = l_Dr("layername")
                    Else
                        l_Result.LayerName = ""
                    End If
                    l_Result.X1 = l_Dr("x1")
                    l_Result.y1 = l_Dr("y1")

                    If Not IsDBNull(l_Dr("unit")) Then
                        l_Result.Unit = l_Dr("unit")
                    Else
                        l_Result.Unit = ""
                    End If


                    AddtoResults(l_Result)
                    ' At most 101 rows are added per call, since the cap is tested after each add.
                    l_ls += 1
                    If l_ls > 100 Then
                        Exit While
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Places a house number along road feature argFID by linear interpolation. It picks an address
    ''' range from the roadslayer row and turns the number's offset into a distance along the road.
    ''' It then walks the feature's pnts segments until that distance falls inside one. Returns
    ''' Nothing if the distance lies past the last segment, or on any error.
    ''' </summary>
    Private Function GetXYbyAddNum(ByVal argNum As Integer, ByVal argFID As Integer) As clsXGGeoCodeXY
        Try
            Dim l_X, l_Y, l_percent As Double
            Dim l_dr, l_dr2 As DataTableReader

            Dim l_NumLow, l_NumHigh As Integer
            Dim l_SQL As String
            Dim l_cn As clsCN
            Dim l_return As clsXGGeoCodeXY
            Dim l_Stating, l_StatingCum As Double


            l_return = Nothing
            l_cn = New clsCN
            l_SQL = "select * from pnts where fid = " & Format(argFID) & " order by pid"
            l_dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "PNTS", m_Pwd)
            l_SQL = "select * from roadslayer where fid = " & Format(argFID)
            l_dr2 = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "ROADS", m_Pwd)
            ' Read is not checked. If fid has no roadslayer row, the Item access throws and the
            ' method returns Nothing.
            l_dr2.Read()

            Dim l_Rev As String
            l_Rev = l_dr2.Item("reversed")
            Dim l_lr As String

            ' Side choice from parity and the oddevenl code: an odd number goes left when oddevenl
            ' is "O" and right otherwise, and an even number the reverse.
            If IsOdd(argNum) Then
                If l_dr2.Item("oddevenl") = "O" Then
                    l_lr = "L"
                Else
                    l_lr = "R"
                End If
            Else
                If l_dr2.Item("oddevenl") = "O" Then
                    l_lr = "R"
                Else
                    l_lr = "L"
                End If
            End If
            ' If both sides carry the same code, or either carries "B", the whole-road low/high
            ' range is used instead of one side.
            If l_dr2.Item("oddevenl") = l_dr2.Item("oddevenr") Then
                l_lr = "B"
            Else
                If l_dr2.Item("oddevenl") = "B" Then
                    l_lr = "B"
                ElseIf l_dr2.Item("oddevenr") = "B" Then
                    l_lr = "B"
                End If
            End If


            Select Case l_lr
                Case "B"
                    l_NumLow = l_dr2.Item("low")
                    l_NumHigh = l_dr2.Item("high")
                    ' A zero low falls back to the left range, then to the right range. The from
                    ' and to ends are swapped whenever reversed is not exactly "N". If every range
                    ' is zero, both ends stay zero.
                    If l_NumLow = 0 Then
                        If l_Rev = "N" Then
                            l_NumLow = l_dr2.Item("lfrom")
                            l_NumHigh = l_dr2.Item("lto")
                        Else
                            l_NumLow = l_dr2.Item("lto")
                            l_NumHigh = l_dr2.Item("lfrom")
                        End If
                        If l_NumLow = 0 Then
                            If l_Rev = "N" Then
                                l_NumLow = l_dr2.Item("rfrom")
                                l_NumHigh = l_dr2.Item("rto")
                            Else
                                l_NumLow = l_dr2.Item("rto")
                                l_NumHigh = l_dr2.Item("rfrom")
                            End If
                            If l_NumLow = 0 Then
                                l_NumHigh = 0
                            End If
                        End If
                    End If
                Case "L"
                    If l_Rev = "N" Then
                        l_NumLow = l_dr2.Item("lfrom")
                        l_NumHigh = l_dr2.Item("lto")
                    Else
                        l_NumLow = l_dr2.Item("lto")
                        l_NumHigh = l_dr2.Item("lfrom")
                    End If
                Case "R"
                    If l_Rev = "N" Then
                        l_NumLow = l_dr2.Item("rfrom")
                        l_NumHigh = l_dr2.Item("rto")
                    Else
                        l_NumLow = l_dr2.Item("rto")
                        l_NumHigh = l_dr2.Item("rfrom")
                    End If

            End Select

            ' This is road length per house number. An empty or inverted range leaves it 0, which
            ' makes the station 0. Example: length 1000 with low 100 and high 200 gives 10, so
            ' number 150 lies 500 along the road.
            If l_NumHigh - l_NumLow > 0 Then
                l_percent = l_dr2.Item("length") / (l_NumHigh - l_NumLow)
            End If
            l_Stating = (argNum - l_NumLow) * l_percent
            l_StatingCum = 0
            ' A station of 0, from a number equal to low or from no usable range, returns the
            ' start of the first segment in pid order, whatever the direction.
            If l_Stating = 0 Then
                l_dr.Read()
                Dim l_xy As New clsXGGeoCodeXY
                l_xy.X = l_dr.Item("x1")
                l_xy.Y = l_dr.Item("y1")
                l_return = l_xy
                Return l_return
            End If
            ' Segment lengths are added up until the station falls within one, and the point is
            ' then interpolated. Continuing the example with segments of 300 and 400, 500 passes
            ' the first (running total 300) and lands in the second at (500 − 300) / 400 = 0.5,
            ' halfway from its x1,y1 to x2,y2. A number below low gives a negative station, which
            ' the first segment accepts, so the point lands before its start.
            If l_Rev = "N" Then
                While l_dr.Read
                    If l_Stating <= l_StatingCum + l_dr.Item("len") Then
                        l_X = (((l_Stating - (l_StatingCum)) / l_dr.Item("len")) * (l_dr.Item("x2") - l_dr.Item("x1")))
                        l_X = l_dr.Item("x1") + l_X
                        l_Y = (((l_Stating - (l_StatingCum)) / l_dr.Item("len")) * (l_dr.Item("y2") - l_dr.Item("y1")))
                        l_Y = l_dr.Item("y1") + l_Y
                        Dim l_xy As New clsXGGeoCodeXY
                        l_xy.X = l_X
                        l_xy.Y = l_Y
                        l_return = l_xy
                        Exit While
                    End If
                    l_StatingCum += l_dr.Item("len")
                End While
            Else
                ' Reversed roads are walked from the highest pid down, and each segment is
                ' measured from its x2,y2 end toward x1,y1. The same station therefore counts from
                ' the other end of the line.
                l_SQL = "select * from pnts where fid = " & Format(argFID) & " order by pid desc"
                l_dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "PNTS", m_Pwd)
                While l_dr.Read
                    If l_Stating <= l_StatingCum + l_dr.Item("len") Then
                        l_X = (((l_Stating - (l_StatingCum)) / l_dr.Item("len")) * (l_dr.Item("x1") - l_dr.Item("x2")))
                        l_X = l_dr.Item("x2") + l_X
                        l_Y = (((l_Stating - (l_StatingCum)) / l_dr.Item("len")) * (l_dr.Item("y1") - l_dr.Item("y2")))
                        l_Y = l_dr.Item("y2") + l_Y
                        Dim l_xy As New clsXGGeoCodeXY
                        l_xy.X = l_X
                        l_xy.Y = l_Y
                        l_return = l_xy
                        Exit While
                    End If
                    l_StatingCum += l_dr.Item("len")
                End While
            End If

            Return l_return

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the names of the root folder's subdirectories, each followed by '|', such as "A|B|"
    ''' with a trailing separator. No folders, or an error, gives empty text.
    ''' </summary>
    Public Function GetFolders() As String

        Try

            Dim l_FolderPath As String = ""
            Dim l_name As String = ""
            Dim l_Ext, l_foldertmp As String
            m_RootPath = GetRootPath2()
            l_foldertmp = ""
            l_Ext = ""
            l_foldertmp = m_RootPath.TrimEnd("\")
            Dim s1() As String = System.IO.Directory.GetDirectories(l_foldertmp)
            Dim DS As String
            For Each DS In s1
                GetFileName(DS, l_name, l_FolderPath)
                l_Ext = l_Ext & l_name & "|"
            Next
            Return l_Ext
        Catch ex As Exception
            Return ""
        End Try
    End Function
    Private Function GetRootPath2() As String
        Dim l_main As String = ""
        Dim l_path As String = ""

        l_path = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)

        GetFileName(l_path, l_main, l_path)
        l_path = l_path.TrimEnd("\")
        GetFileName(l_path, l_main, l_path)
        l_path = l_path & "GSEPublish\"
        l_path = l_path.ToLower.Replace("file:\", "")
        l_path = m_RootPath
        Return l_path
    End Function
    Public Function GetCurrentProjection() As String
        Return m_Projection
    End Function
    ''' <summary>
    ''' Refreshes m_RootPath through GetRootPath2 and returns it. GetResults reports the same field
    ''' in its General table.
    ''' </summary>
    Public Function GetRootPath() As String
        m_RootPath = GetRootPath2()
        Return m_RootPath
    End Function
    Public Function TransformfromWGS84(ByVal argProjectionFile As String, ByVal argX As Double, ByVal argY As Double) As String

    End Function
    Public Function TransformtoWGS84(ByVal argProjectionFile As String, ByVal argX As Double, ByVal argY As Double) As String

    End Function
    ''' <summary>
    ''' Reads the geosearch settings row and prepares the coordinate conversion used by GetResults.
    ''' Returns True only when a projection is named and active is "true" in any case, even if the
    ''' name is not one mapped below. In that case m_GoProjection keeps its earlier value.
    ''' </summary>
    Friend Function GetGoGeoSearchInfo() As Boolean
        Dim l_Projection As String = ""
        Dim l_active As String = ""
        Try


            ' Any failure here, such as a missing table or row, is swallowed and leaves
            ' l_Projection empty, so the method then returns False.
            Dim l_Table As DataTable = GetMapSettingDS().Tables("geosearch")
            Dim l_source As String = l_Table.Rows(0)("source")
            ' A source starting with '<' is not copied. Any other source is treated as a file path
            ' and copied over AddressGeoSearch.gse in the GeoSearchLayers folder under
            ' g_RootWebIDPath.
            If l_source.StartsWith("<") = False Then
                System.IO.File.Copy(l_source, CheckforSlash(g_RootWebIDPath) & "GeoSearchLayers\AddressGeoSearch.gse", True)

            End If
            l_Projection = l_Table.Rows(0)("projection")
            l_active = l_Table.Rows(0)("active")
        Catch ex As Exception

        End Try
        Try
            If l_Projection <> "" And l_active.ToLower = "true" Then
                ' Maps the projection name, matched case-insensitively, to a projection file name
                ' that GetResults loads from the local application data folder. Only the WGS 1984
                ' case sets m_IsWGS84, and nothing here sets it back to False.
                Select Case l_Projection.ToLower
                    Case "gcs_wgs_1984_prj"
                        m_IsWGS84 = True
                        m_GoProjection = "wgs84.txt"
                    Case "nad_1983_stateplane_kentucky_south_fips_1602_feet_prj"
                        m_GoProjection = "kysz.txt"
                    Case "nad_1983_stateplane_kentucky_north_fips_1601_feet_prj"
                        m_GoProjection = "kynz.txt"
                    Case "nad_1983_stateplane_kentucky_fips_1600_feet_prj"
                        m_GoProjection = "ky1z.txt"
                    Case "nad_1983_stateplane_tennessee_fips_4100_feet_prj"
                        m_GoProjection = "tn1z.txt"
                End Select
                Return True
            End If

        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Packs m_Results into a DataSet. The Results table holds up to 501 rows and the General table
    ''' one row describing the open database. Returns Nothing if anything throws.
    ''' </summary>
    Public Function GetResults() As DataSet
        Try
            Dim l_ds As New DataSet
            Dim i As Integer
            Dim l_strf, l_prj As String
            Dim l_Result As clsXGGeoCodeResults
            Dim l_EPSG As New clsEPSG9802
            Dim l_strSQL As String = ""
            Dim l_ctf As Integer = 0

            ' The projection file is read only when m_IsWGS84 is False. If ReadProjection returns
            ' False, l_EPSG becomes Nothing and every row gets latitude and longitude 0.
            l_prj = System.Windows.Forms.Application.LocalUserAppDataPath & "\" & m_GoProjection

            If m_IsWGS84 = False Then
                If l_EPSG.ReadProjection(l_prj) = False Then
                    l_EPSG = Nothing
                End If
            End If

            Dim l_Table As DataTable = l_ds.Tables.Add("Results")
            l_Table.Columns.Add("FullStreet", GetType(String))
            l_Table.Columns.Add("City", GetType(String))
            l_Table.Columns.Add("State", GetType(String))
            l_Table.Columns.Add("County", GetType(String))
            l_Table.Columns.Add("ZipCode", GetType(String))
            l_Table.Columns.Add("X1", GetType(Double))
            l_Table.Columns.Add("Y1", GetType(Double))
            l_Table.Columns.Add("Unit", GetType(String))
            l_Table.Columns.Add("FeatureType", GetType(String))
            l_Table.Columns.Add("yLat", GetType(Double))
            l_Table.Columns.Add("xLong", GetType(Double))
            l_Table.Columns.Add("MUIDG", GetType(String))
            l_Table.Columns.Add("LayerName", GetType(String))
            l_Table.Columns.Add("Geometry", GetType(String))
            l_Table.Columns.Add("GeometryType", GetType(String))
            Dim l_Row As DataRow
            If m_Results Is Nothing = False Then
                For Each l_Result In m_Results
                    i += 1
                    With l_Result
                        ' Extra columns come from the first result only: FC99 plus one string
                        ' column per non-empty FInfo label. Every row's FC99 holds the first
                        ' result's label count. Labels on later results that are not columns are
                        ' skipped. A label repeated within the first result makes Columns.Add
                        ' throw, so the whole call returns Nothing.
                        If i = 1 Then
                            l_Table.Columns.Add("FC99", GetType(Integer))
                            If .FInfo Is Nothing = False Then
                                For Each l_strf In .FInfo
                                    If l_strf <> "" Then
                                        l_ctf = l_ctf + 1
                                        l_Table.Columns.Add(l_strf, GetType(String))
                                    End If
                                Next
                            End If
                        End If
                        l_Row = l_Table.Rows.Add()
                        ' Lookups by column name here ignore case, so "fc99" finds FC99 and "ylat"
                        ' finds yLat.
                        l_Row.Item("fc99") = l_ctf
                        l_Row.Item("state") = .State
                        l_Row.Item("fullstreet") = .FullStreet
                        l_Row.Item("city") = .City
                        l_Row.Item("county") = .County
                        l_Row.Item("zipcode") = .ZipCode
                        l_Row.Item("x1") = .X1
                        l_Row.Item("y1") = .y1
                        l_Row.Item("unit") = .Unit
                        l_Row.Item("featuretype") = .FeatureType
                        l_Row.Item("MUIDG") = .MUIDG
                        l_Row.Item("Layername") = .LayerName
                        If .FInfo Is Nothing = False AndAlso .Info Is Nothing = False Then
                            For j As Integer = 0 To Math.Min(.FInfo.Length, .Info.Length) - 1
                                If .FInfo(j) <> "" AndAlso l_Table.Columns.Contains(.FInfo(j)) Then
                                    l_Row.Item(.FInfo(j)) = .Info(j)
                                End If
                            Next
                        End If
                        ' Geometry defaults to empty text of type POINT. A polygon takes
                        ' precedence over a polyline when both are set.
                        l_Row.Item("geometry") = ""
                        l_Row.Item("geometrytype") = "POINT"
                        If .gsPolygon <> "" Then
                            l_Row.Item("geometry") = .gsPolygon
                            l_Row.Item("geometrytype") = "POLYGON"
                        ElseIf .gsPolyline <> "" Then
                            l_Row.Item("geometry") = .gsPolyline
                            l_Row.Item("geometrytype") = "POLYLINE"
                        End If
                        If l_EPSG Is Nothing = False Then
                            ' Values already within degree ranges, |X| under 360 and |Y| under 90,
                            ' are copied as longitude and latitude; larger values go through
                            ' l_EPSG.Reverse. For example, X1 = -84.9 with Y1 = 38.2 is copied,
                            ' while X1 = 1,900,000 is converted.
                            If Math.Abs(.X1) < 360 And Math.Abs(.y1) < 90 Then
                                l_Row.Item("ylat") = .y1
                                l_Row.Item("xlong") = .X1
                            Else
                                l_EPSG.X = .X1
                                l_EPSG.Y = .y1
                                l_EPSG.Reverse()
                                l_Row.Item("ylat") = l_EPSG.Lat
                                l_Row.Item("xlong") = l_EPSG.Lng
                            End If
                        Else
                            l_Row.Item("ylat") = 0
                            l_Row.Item("xlong") = 0
                        End If
                    End With
                    ' Tested after the row is added, so at most 501 rows are written.
                    If i > 500 Then
                        Exit For
                    End If
                Next
            End If
            ' The General table always has exactly one row, even when there are no results.
            l_Table = l_ds.Tables.Add("General")
            l_Table.Columns.Add("DBPath", GetType(String))
            l_Table.Columns.Add("Description", GetType(String))
            l_Table.Columns.Add("Projection", GetType(String))
            l_Table.Columns.Add("Version", GetType(String))
            l_Table.Columns.Add("RootPath", GetType(String))

            l_Row = l_Table.Rows.Add()
            l_Row.Item("dbpath") = m_DBPath
            l_Row.Item("description") = m_Description
            l_Row.Item("projection") = m_Projection
            l_Row.Item("version") = m_dbVersion
            l_Row.Item("rootpath") = m_RootPath

            Return l_ds
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function GetXGFeatures() As DataSet
    End Function
    Friend Function FindQS(ByVal QSFile As String, ByVal argSearch As String, ByVal argLongMin As Double, _
                           ByVal argLatMin As Double, ByVal argLongMax As Double, ByVal argLatMax As Double) As Integer
    End Function
    ''' <summary>
    ''' Matches its argument anywhere in placename in qryaddsessions, under the current area
    ''' filters. FindAddress passes m_SearchString, so a leading house number is part of the text
    ''' matched. Returns 1, or -1 on an exception.
    ''' </summary>
    Private Function FindPlaceName(ByVal argSearchString As String) As Integer
        Try
            Dim l_SQL As String
            Dim l_Address As String
            Dim l_Dr As DataTableReader
            Dim l_Result As clsXGGeoCodeResults
            Dim l_cn As New clsCN
            Dim l_nf As Boolean
            Dim l_ca As Boolean
            Dim l_ls As Integer
            Dim i, j As Integer

            l_Address = argSearchString


            ' The text is not escaped here; StandardizeAddress has already removed apostrophes
            ' when building m_SearchString.
            l_SQL = "Select * from qryaddsessions where placename like '%" & l_Address & "%'"

            If m_CountySQL <> "" Then
                l_SQL = l_SQL & " and " & m_CountySQL
            End If

            If m_ZipSQL <> "" Then
                l_SQL = l_SQL & " and " & m_ZipSQL
            End If
            If m_StateSQL <> "" Then
                l_SQL = l_SQL & " and " & m_StateSQL
            End If

            l_SQL = l_SQL & " ORDER BY FULLNAME"
            l_Dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "PLACES", m_Pwd)
            If l_Dr Is Nothing = False Then
                l_nf = False
                l_ca = False
                j = 0
                i = 0
                For j = 0 To l_Dr.FieldCount - 1
                    If l_Dr.GetName(j).ToUpper = "INFO1" Then
                        l_nf = True
                    End If
                    If l_Dr.GetName(j).ToUpper = "M_ARCTYPE" Then
                        l_ca = True
                    End If
                Next
                While l_Dr.Read
                    l_Result = New clsXGGeoCodeResults
                    If l_nf = True Then
                        If l_nf = True Then
                            ReDim l_Result.Info(4)
                            ReDim l_Result.FInfo(4)
                            i = 0
                            Do
                                If Not IsDBNull(l_Dr("INFO" & Format(i + 1))) Then
                                    l_Result.Info(i) = l_Dr("info" & Format(i + 1))
                                Else
                                    l_Result.Info(i) = ""
                                End If
                                If Not IsDBNull(l_Dr("FINFO" & Format(i + 1))) Then
                                    l_Result.FInfo(i) = l_Dr("finfo" & Format(i + 1))
                                Else
                                    l_Result.FInfo(i) = ""
                                End If

                                i += 1
                            Loop Until i > 4
                        End If
                    End If
                    If l_ca = True Then
                        Dim l_tba As New clsToByteArray
                        ' Unlike FindAddressLayer, a null m_arc skips geometry, and any arc type
                        ' other than polygon is stored as a polyline.
                        If Not IsDBNull(l_Dr("m_arc")) Then
                            If Not IsDBNull(l_Dr("m_arctype")) Then
                                If l_Dr("m_arctype").ToString.ToLower = "polygon" Then
                                    l_Result.gsPolygon = l_tba.PointstoXML(l_tba.ByteArraytoPoints(l_Dr("m_arc")), "polygon")
                                Else
                                    l_Result.gsPolyline = l_tba.PointstoXML(l_tba.ByteArraytoPoints(l_Dr("m_arc")), "polyline")
                                End If
                            End If
                        End If
                    End If
                    ' placename, city, county, state, zipcode, x1 and y1 have no null checks here.
                    ' A null in any of them throws and ends the search with -1, keeping earlier
                    ' rows.
                    l_Result.FullStreet = l_Dr("placename")
                    l_Result.FeatureType = "PLACE"
                    l_Result.City = l_Dr("city")
                    l_Result.County = l_Dr("county")
                    l_Result.State = l_Dr("state")
                    l_Result.ZipCode = l_Dr("zipcode")
                    If Not IsDBNull(l_Dr("unit")) Then
                        l_Result.Unit = l_Dr("unit")
                    Else
                        l_Result.Unit = ""
                    End If
                    l_Result.X1 = l_Dr("x1")
                    l_Result.y1 = l_Dr("y1")
                    If Val(m_dbVersion) > 10 Then
                        If Not IsDBNull(l_Dr("muid_g")) Then
                            l_Result.MUIDG = l_Dr("muid_g")
                        Else
                            l_Result.MUIDG = ""
                        End If
                    End If
                    If Not IsDBNull(l_Dr("layername")) Then
                        l_Result.LayerName = l_Dr("layername")
                    Else
                        l_Result.LayerName = ""
                    End If

                    AddtoResults(l_Result)
                    l_ls += 1
                    If l_ls > 100 Then
                        Exit While
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Finds roads whose name starts with m_StandardAddress and whose begmp to endmp span contains
    ''' m_MP, then positions each hit with GetXYbyMP. FindAddress calls it only for type-0 text with
    ''' m_MP above 0, so there the span filter always applies.
    ''' </summary>
    Private Function FindMPType0() As Integer
        Try
            Dim l_SQL As String
            Dim l_Dr As DataTableReader
            Dim l_Result As clsXGGeoCodeResults
            Dim l_cn As New clsCN
            Dim l_Xy As clsXGGeoCodeXY
            Dim l_ls As Integer
            l_SQL = "Select * from roadslayer where str_name like '" & m_StandardAddress & "%'"
            If m_MP > -1 Then
                ' Format(m_MP) writes the mile point as a plain number; 12.5 gives "12.5 >= begmp
                ' and 12.5 <= endmp".
                l_SQL = l_SQL & " and " & Format(m_MP) & " >= begmp and " & Format(m_MP) & " <= endmp"
            End If
            If m_CountySQL <> "" Then
                l_SQL = l_SQL & " and " & m_CountySQL
            End If
            If m_ZipSQL <> "" Then
                l_SQL = l_SQL & " and " & m_ZipSQL
            End If
            If m_StateSQL <> "" Then
                l_SQL = l_SQL & " and " & m_StateSQL
            End If

            l_SQL = l_SQL & " ORDER BY FULLNAME"
            l_Dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "MP", m_Pwd)
            If l_Dr Is Nothing = False Then
                While l_Dr.Read
                    l_Result = New clsXGGeoCodeResults
                    If m_MP <= 0 Then
                        l_Result.FullStreet = l_Dr("fullname")
                    Else
                        ' Labels the result as the road name followed by the mile point, such as
                        ' "I65 12.5 MP ". The row's own x1,y1 remain when interpolation returns
                        ' Nothing.
                        l_Result.FullStreet = l_Dr("fullname") & " " & Format(m_MP) & " MP "
                    End If

                    l_Result.FeatureType = "MP"
                    l_Result.City = l_Dr("city")
                    l_Result.County = l_Dr("county")
                    l_Result.State = l_Dr("state")
                    l_Result.ZipCode = l_Dr("zipcode")
                    l_Result.X1 = l_Dr("x1")
                    l_Result.y1 = l_Dr("y1")
                    If m_MP > 0 Then
                        l_Xy = GetXYbyMP(m_MP, l_Dr("fid"))
                        If l_Xy Is Nothing = False Then
                            l_Result.X1 = l_Xy.X
                            l_Result.y1 = l_Xy.Y
                        End If
                    End If

                    AddtoResults(l_Result)
                    l_ls += 1
                    If l_ls > 100 Then
                        Exit While
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Same walk as GetXYbyAddNum, measured in mile points. The begmp to endmp span is spread over
    ''' the road length, and segments are always walked in ascending pid order. Example: begmp 10,
    ''' endmp 12 and length 10560 give 5280 per mile point, so 11 lies 5280 along. Returns Nothing
    ''' when that distance is past the last segment, or on error.
    ''' </summary>
    Private Function GetXYbyMP(ByVal argNum As Single, ByVal argFID As Integer) As clsXGGeoCodeXY
        Try
            Dim l_X, l_Y, l_percent As Double
            Dim l_dr, l_dr2 As DataTableReader
            Dim l_NumLow, l_NumHigh As Double
            Dim l_SQL As String
            Dim l_cn As New clsCN
            Dim l_result As clsXGGeoCodeXY
            Dim l_Stating, l_StatingCum As Double
            l_SQL = "select * from pnts where fid = " & Format(argFID) & " order by pid"
            l_dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "PNTS", m_Pwd)
            l_SQL = "select * from roadslayer where fid = " & Format(argFID)
            l_dr2 = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "ROADS", m_Pwd)
            l_dr2.Read()
            Dim l_Rev As String
            l_Rev = l_dr2.Item("reversed")
            l_NumLow = l_dr2.Item("begmp")
            l_NumHigh = l_dr2.Item("endmp")

            ' A zero or inverted span leaves the rate at 0, so every mile point maps to the first
            ' segment's start.
            If l_NumHigh - l_NumLow > 0 Then
                l_percent = l_dr2.Item("length") / (l_NumHigh - l_NumLow)
            End If
            l_Stating = (argNum - l_NumLow) * l_percent
            l_StatingCum = 0
            While l_dr.Read
                If l_Stating <= l_StatingCum + l_dr.Item("len") Then
                    l_X = (((l_Stating - (l_StatingCum)) / l_dr.Item("len")) * (l_dr.Item("x2") - l_dr.Item("x1")))
                    l_X = l_dr.Item("x1") + l_X
                    l_Y = (((l_Stating - (l_StatingCum)) / l_dr.Item("len")) * (l_dr.Item("y2") - l_dr.Item("y1")))
                    l_Y = l_dr.Item("y1") + l_Y
                    l_result = New clsXGGeoCodeXY
                    l_result.X = l_X
                    l_result.Y = l_Y
                    Return l_result
                End If
                l_StatingCum += l_dr.Item("len")
            End While
            l_dr = Nothing
            l_dr2 = Nothing
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Road search for plain-word text. str_name must start with m_StandardAddress, and a parsed
    ''' number must lie within the row's low and high. Each row is then checked against its own left
    ''' and right ranges before a result is built. A positive number is placed with GetXYbyAddNum.
    ''' Returns 1, or -1 on an exception.
    ''' </summary>
    Private Function FindAddressType0() As Integer
        Try
            Dim l_SQL As String
            Dim l_Dr As DataTableReader
            Dim l_Result As clsXGGeoCodeResults
            Dim l_cn As New clsCN
            Dim l_findindex As Boolean
            Dim l_ls As Integer
            Dim l_XY As clsXGGeoCodeXY
            Dim l_reversed As String
            l_SQL = "Select * from roadslayer where str_name like '" & m_StandardAddress & "%'"
            If m_AddNum > -1 Then
                l_SQL = l_SQL & " and " & Format(m_AddNum) & " >= low and " & Format(m_AddNum) & " <= high"
            End If
            If m_CountySQL <> "" Then
                l_SQL = l_SQL & " and " & m_CountySQL
            End If
            If m_ZipSQL <> "" Then
                l_SQL = l_SQL & " and " & m_ZipSQL
            End If
            If m_StateSQL <> "" Then
                l_SQL = l_SQL & " and " & m_StateSQL
            End If

            l_SQL = l_SQL & " ORDER BY FULLNAME"
            l_Dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "Address0", m_Pwd)
            If l_Dr Is Nothing = False Then
                While l_Dr.Read
                    l_reversed = l_Dr("reversed")
                    l_findindex = False
                    ' Without a number every row qualifies. With one, the row qualifies if the
                    ' number lies inclusively within either side's range. When reversed is not
                    ' "N", the comparison runs from the to-end up to the from-end. Example: lfrom
                    ' 101, lto 199, rfrom 100, rto 198 accept 150 through both ranges but reject
                    ' 250.
                    If m_AddNum = -1 Then
                        l_findindex = True
                    Else
                        If l_reversed = "N" Then
                            If m_AddNum >= l_Dr("lfrom") And m_AddNum <= l_Dr("lto") Then
                                'We have the index
                                l_findindex = True
                            End If
                            If m_AddNum >= l_Dr("rfrom") And m_AddNum <= l_Dr("rto") Then
                                'We have the index
                                l_findindex = True
                            End If
                        Else
                            If m_AddNum >= l_Dr("lto") And m_AddNum <= l_Dr("lfrom") Then
                                'We have the index
                                l_findindex = True
                            End If
                            If m_AddNum >= l_Dr("rto") And m_AddNum <= l_Dr("rfrom") Then
                                'We have the index
                                l_findindex = True
                            End If
                        End If
                    End If
                    If l_findindex = True Then
                        l_Result = New clsXGGeoCodeResults
                        ' A number of 0 passes the low/high filter but is neither appended to the
                        ' name nor interpolated.
                        If m_AddNum <= 0 Then
                            l_Result.FullStreet = l_Dr("fullname")
                        Else
                            l_Result.FullStreet = l_Dr("fullname") & " " & Format(m_AddNum)
                        End If

                        l_Result.FeatureType = "ROAD"
                        If Not IsDBNull(l_Dr("city")) Then
                            l_Result.City = l_Dr("city")
                        Else
                            l_Result.City = ""
                        End If
                        If Not IsDBNull(l_Dr("county")) Then
                            l_Result.County = l_Dr("county")
                        Else
                            l_Result.County = ""
                        End If
                        If Not IsDBNull(l_Dr("state")) Then
                            l_Result.State = l_Dr("state")
                        Else
                            l_Result.State = ""
                        End If
                        If Not IsDBNull(l_Dr("zipcode")) Then
                            l_Result.ZipCode = l_Dr("zipcode")
                        Else
                            l_Result.ZipCode = ""
                        End If
                        ' The row's x1,y1 are the fallback when GetXYbyAddNum returns Nothing.
                        l_Result.X1 = l_Dr("x1")
                        l_Result.y1 = l_Dr("y1")
                        If m_AddNum > 0 Then
                            l_XY = GetXYbyAddNum(m_AddNum, l_Dr("fid"))
                            If l_XY Is Nothing = False Then
                                l_Result.X1 = l_XY.X
                                l_Result.y1 = l_XY.Y
                            End If
                        End If
                        AddtoResults(l_Result)
                        l_ls += 1
                        If l_ls > 100 Then
                            Exit While
                        End If
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception

            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Same as FindAddressType0 for the PREDIR|NAME form: the first piece must equal pre_dir
    ''' exactly and the second must start str_name. "123 N MAIN" gives str_name like 'MAIN%' and
    ''' pre_dir = 'N', with 123 tested against low and high.
    ''' </summary>
    Private Function FindAddressType1() As Integer
        Try
            Dim l_SQL As String
            Dim l_Dr As DataTableReader
            Dim l_Result As clsXGGeoCodeResults
            Dim l_cn As New clsCN
            Dim l_findindex As Boolean
            Dim l_ls As Integer
            Dim l_reversed As String
            Dim l_arry() As String
            Dim l_XY As clsXGGeoCodeXY

            l_arry = m_StandardAddress.Split("|")
            l_SQL = "Select * from roadslayer where str_name like '" & l_arry(1) & "%' and pre_dir = '" & l_arry(0) & "'"

            If m_AddNum > -1 Then
                l_SQL = l_SQL & " and " & Format(m_AddNum) & " >= low and " & Format(m_AddNum) & " <= high"
            End If
            If m_CountySQL <> "" Then
                l_SQL = l_SQL & " and " & m_CountySQL
            End If
            If m_ZipSQL <> "" Then
                l_SQL = l_SQL & " and " & m_ZipSQL

            End If
            If m_StateSQL <> "" Then
                l_SQL = l_SQL & " and " & m_StateSQL
            End If
            l_SQL = l_SQL & " ORDER BY FULLNAME"
            l_Dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "Address1", m_Pwd)
            If l_Dr Is Nothing = False Then
                While l_Dr.Read
                    l_reversed = l_Dr("reversed")
                    l_findindex = False
                    If m_AddNum = -1 Then
                        l_findindex = True
                    Else
                        If l_reversed = "N" Then
                            If m_AddNum >= l_Dr("lfrom") And m_AddNum <= l_Dr("lto") Then
                                'We have the index
                                l_findindex = True
                            End If
                            If m_AddNum >= l_Dr("rfrom") And m_AddNum <= l_Dr("rto") Then
                                'We have the index
                                l_findindex = True
                            End If
                        Else
                            If m_AddNum >= l_Dr("lto") And m_AddNum <= l_Dr("lfrom") Then
                                'We have the index
                                l_findindex = True
                            End If
                            If m_AddNum >= l_Dr("rto") And m_AddNum <= l_Dr("rfrom") Then
                                'We have the index
                                l_findindex = True
                            End If
                        End If
                    End If
                    If l_findindex = True Then
                        l_Result = New clsXGGeoCodeResults

                        If m_AddNum <= 0 Then
                            l_Result.FullStreet = l_Dr("fullname")
                        Else
                            l_Result.FullStreet = l_Dr("fullname") & " " & Format(m_AddNum)
                        End If

                        l_Result.FeatureType = "ROAD"
                        If Not IsDBNull(l_Dr("city")) Then
                            l_Result.City = l_Dr("city")
                        Else
                            l_Result.City = ""
                        End If
                        If Not IsDBNull(l_Dr("county")) Then
                            l_Result.County = l_Dr("county")
                        Else
                            l_Result.County = ""
                        End If
                        If Not IsDBNull(l_Dr("state")) Then
                            l_Result.State = l_Dr("state")
                        Else
                            l_Result.State = ""
                        End If
                        If Not IsDBNull(l_Dr("zipcode")) Then
                            l_Result.ZipCode = l_Dr("zipcode")
                        Else
                            l_Result.ZipCode = ""
                        End If
                        l_Result.X1 = l_Dr("x1")
                        l_Result.y1 = l_Dr("y1")
                        If m_AddNum > 0 Then
                            l_XY = GetXYbyAddNum(m_AddNum, l_Dr("fid"))
                            If l_XY Is Nothing = False Then
                                l_Result.X1 = l_XY.X
                                l_Result.y1 = l_XY.Y
                            End If
                        End If
                        AddtoResults(l_Result)
                        l_ls += 1
                        If l_ls > 100 Then
                            Exit While
                        End If
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception

            Return -1
        End Try

    End Function
    ''' <summary>
    ''' PREDIR|NAME|TYPE form: pre_dir and str_typ must match exactly and str_name by prefix. "123 N
    ''' MAIN ST" queries str_name like 'MAIN%', pre_dir = 'N' and str_typ = 'ST'. Range checks,
    ''' result text and positioning follow FindAddressType0.
    ''' </summary>
    Private Function FindAddressType2() As Integer
        Try
            Dim l_SQL As String
            Dim l_Dr As DataTableReader
            Dim l_Result As clsXGGeoCodeResults
            Dim l_cn As New clsCN
            Dim l_findindex As Boolean
            Dim l_ls As Integer
            Dim l_reversed As String
            Dim l_arry() As String
            Dim l_XY As clsXGGeoCodeXY

            l_arry = m_StandardAddress.Split("|")
            l_SQL = "Select * from roadslayer where str_name like '" & l_arry(1) & "%' and pre_dir = '" & l_arry(0) & "' and str_typ = '" & l_arry(2) & "'"

            If m_AddNum > -1 Then
                l_SQL = l_SQL & " and " & Format(m_AddNum) & " >= low and " & Format(m_AddNum) & " <= high"
            End If
            If m_CountySQL <> "" Then
                l_SQL = l_SQL & " and " & m_CountySQL
            End If
            If m_ZipSQL <> "" Then
                l_SQL = l_SQL & " and " & m_ZipSQL

            End If
            If m_StateSQL <> "" Then
                l_SQL = l_SQL & " and " & m_StateSQL
            End If
            l_SQL = l_SQL & " ORDER BY FULLNAME"
            l_Dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "Address", m_Pwd)
            If l_Dr Is Nothing = False Then
                While l_Dr.Read
                    l_reversed = l_Dr("reversed")
                    l_findindex = False
                    If m_AddNum = -1 Then
                        l_findindex = True
                    Else
                        If l_reversed = "N" Then
                            If m_AddNum >= l_Dr("lfrom") And m_AddNum <= l_Dr("lto") Then
                                'We have the index
                                l_findindex = True
                            End If
                            If m_AddNum >= l_Dr("rfrom") And m_AddNum <= l_Dr("rto") Then
                                'We have the index
                                l_findindex = True
                            End If
                        Else
                            If m_AddNum >= l_Dr("lto") And m_AddNum <= l_Dr("lfrom") Then
                                'We have the index
                                l_findindex = True
                            End If
                            If m_AddNum >= l_Dr("rto") And m_AddNum <= l_Dr("rfrom") Then
                                'We have the index
                                l_findindex = True
                            End If
                        End If
                    End If
                    If l_findindex = True Then
                        l_Result = New clsXGGeoCodeResults

                        If m_AddNum <= 0 Then
                            l_Result.FullStreet = l_Dr("fullname")
                        Else
                            l_Result.FullStreet = l_Dr("fullname") & " " & Format(m_AddNum)
                        End If
                        l_Result.FeatureType = "ROAD"
                        If Not IsDBNull(l_Dr("city")) Then
                            l_Result.City = l_Dr("city")
                        Else
                            l_Result.City = ""
                        End If
                        If Not IsDBNull(l_Dr("county")) Then
                            l_Result.County = l_Dr("county")
                        Else
                            l_Result.County = ""
                        End If
                        If Not IsDBNull(l_Dr("state")) Then
                            l_Result.State = l_Dr("state")
                        Else
                            l_Result.State = ""
                        End If
                        If Not IsDBNull(l_Dr("zipcode")) Then
                            l_Result.ZipCode = l_Dr("zipcode")
                        Else
                            l_Result.ZipCode = ""
                        End If
                        l_Result.X1 = l_Dr("x1")
                        l_Result.y1 = l_Dr("y1")
                        If m_AddNum > 0 Then
                            l_XY = GetXYbyAddNum(m_AddNum, l_Dr("fid"))
                            If l_XY Is Nothing = False Then
                                l_Result.X1 = l_XY.X
                                l_Result.y1 = l_XY.Y
                            End If
                        End If


                        AddtoResults(l_Result)
                        l_ls += 1
                        If l_ls > 100 Then
                            Exit While
                        End If
                    End If

                End While
            End If
            Return 1
        Catch ex As Exception

            Return -1
        End Try

    End Function
    ''' <summary>
    ''' NAME|TYPE form, where the name may hold several words. "OLD MILL RD" becomes OLD MILL|RD,
    ''' matched as a str_name prefix with an exact str_typ. Everything else follows
    ''' FindAddressType0.
    ''' </summary>
    Private Function FindAddressType4() As Integer
        Try
            Dim l_SQL As String
            Dim l_Dr As DataTableReader
            Dim l_Result As clsXGGeoCodeResults
            Dim l_cn As New clsCN
            Dim l_findindex As Boolean
            Dim l_ls As Integer
            Dim l_reversed As String
            Dim l_arry() As String
            Dim l_XY As clsXGGeoCodeXY


            l_arry = m_StandardAddress.Split("|")
            l_SQL = "Select * from roadslayer where str_name like '" & l_arry(0) & "%' and str_typ = '" & l_arry(1) & "'"

            If m_AddNum > -1 Then
                l_SQL = l_SQL & " and " & Format(m_AddNum) & " >= low and " & Format(m_AddNum) & " <= high"
            End If
            If m_CountySQL <> "" Then
                l_SQL = l_SQL & " and " & m_CountySQL
            End If
            If m_ZipSQL <> "" Then
                l_SQL = l_SQL & " and " & m_ZipSQL

            End If
            If m_StateSQL <> "" Then
                l_SQL = l_SQL & " and " & m_StateSQL
            End If
            l_SQL = l_SQL & " ORDER BY FULLNAME"
            l_Dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "Address", m_Pwd)
            If l_Dr Is Nothing = False Then
                While l_Dr.Read
                    l_reversed = l_Dr("reversed")
                    l_findindex = False
                    If m_AddNum = -1 Then
                        l_findindex = True
                    Else
                        If l_reversed = "N" Then
                            If m_AddNum >= l_Dr("lfrom") And m_AddNum <= l_Dr("lto") Then
                                'We have the index
                                l_findindex = True
                            End If
                            If m_AddNum >= l_Dr("rfrom") And m_AddNum <= l_Dr("rto") Then
                                'We have the index
                                l_findindex = True
                            End If
                        Else
                            If m_AddNum >= l_Dr("lto") And m_AddNum <= l_Dr("lfrom") Then
                                'We have the index
                                l_findindex = True
                            End If
                            If m_AddNum >= l_Dr("rto") And m_AddNum <= l_Dr("rfrom") Then
                                'We have the index
                                l_findindex = True
                            End If
                        End If
                    End If
                    If l_findindex = True Then
                        l_Result = New clsXGGeoCodeResults

                        If m_AddNum <= 0 Then
                            l_Result.FullStreet = l_Dr("fullname")
                        Else
                            l_Result.FullStreet = l_Dr("fullname") & " " & Format(m_AddNum)
                        End If
                        l_Result.FeatureType = "ROAD"
                        If Not IsDBNull(l_Dr("city")) Then
                            l_Result.City = l_Dr("city")
                        Else
                            l_Result.City = ""
                        End If
                        If Not IsDBNull(l_Dr("county")) Then
                            l_Result.County = l_Dr("county")
                        Else
                            l_Result.County = ""
                        End If
                        If Not IsDBNull(l_Dr("state")) Then
                            l_Result.State = l_Dr("state")
                        Else
                            l_Result.State = ""
                        End If
                        If Not IsDBNull(l_Dr("zipcode")) Then
                            l_Result.ZipCode = l_Dr("zipcode")
                        Else
                            l_Result.ZipCode = ""
                        End If
                        l_Result.X1 = l_Dr("x1")
                        l_Result.y1 = l_Dr("y1")
                        If m_AddNum > 0 Then
                            l_XY = GetXYbyAddNum(m_AddNum, l_Dr("fid"))
                            If l_XY Is Nothing = False Then
                                l_Result.X1 = l_XY.X
                                l_Result.y1 = l_XY.Y
                            End If
                        End If

                        AddtoResults(l_Result)
                        l_ls += 1
                        If l_ls > 100 Then
                            Exit While
                        End If
                    End If

                End While
            End If
            Return 1
        Catch ex As Exception

            Return -1
        End Try

    End Function

    ''' <summary>
    ''' Joins the CalculateAddress outputs with '|' in the fixed order address, street, place, mile
    ''' point, state, county. Empty fields keep their separators, so the text always has six fields.
    ''' </summary>
    Private Function GetLocationString() As String
        Dim l_Return As String = m_CalcAddress & "|"
        l_Return = l_Return & m_CalcStreet & "|"
        l_Return = l_Return & m_CalcPlace & "|"
        l_Return = l_Return & m_CalcMP & "|"
        l_Return = l_Return & m_CalcState & "|"
        l_Return = l_Return & m_CalcCounty


        Return l_Return
    End Function
    ''' <summary>
    ''' Reverse geocode for the point (argX, argY). It scans a square of half-width argWidth for
    ''' intersections, address or place points, and road segments. The nearest point becomes
    ''' m_CalcPlace. From the nearest road segment it derives a mile point and an interpolated house
    ''' number. Returns True only when a road segment was chosen.
    ''' </summary>
    Public Function CalculateAddress(ByVal argX As Double, ByVal argY As Double, ByVal argWidth As Double, Optional ByVal argFeatures As Boolean = False) As Boolean
        Try
            Dim l_dr As DataTableReader
            Dim l_cn As clsCN
            Dim l_pnt, l_pnt1, l_pntl, l_pntclick, l_pntr, l_pntp, l_pntc As PointF
            Dim l_index, l_DistX As Integer
            Dim l_street, l_street2, l_fulladd, l_place1 As String
            Dim l_DistL, l_Dist, l_Lr As Double
            Dim l_RLen, l_Len, l_MPLow, l_MPHigh, l_StartSta As Double
            Dim l_RToIndex, l_LToIndex, l_ToAddNum, l_FromAddNum As Integer
            Dim l_fullname As String = ""
            Dim l_rev As String = ""
            l_cn = New clsCN
            Dim l_Feature As clsXGFeature = Nothing
            Dim l_findex As Integer = 0
            ' Only these outputs and ids are cleared. m_CalcCounty and m_CalcState keep their
            ' earlier values until a road segment is chosen.
            m_CalcFeatures = Nothing
            m_CalcMP = ""
            m_CalcAddress = ""
            m_CalcPlace = ""
            m_CalcStreet = ""
            m_IDPlace = -1
            m_IDAddress = -1
            m_IDIntersection = -1
            m_IDRoad = -1

            Dim l_x1, l_x2, l_y1, l_y2 As Double
            ' Box corners: argX 1000, argY 2000 and argWidth 50 give the strict filters 950 < X <
            ' 1050 and 1950 < Y < 2050. l_x1 and l_y1 are reused later for the projected point.
            l_x1 = argX - (argWidth)
            l_x2 = argX + (argWidth)
            l_y1 = argY - (argWidth)
            l_y2 = argY + (argWidth)
            l_street2 = "SELECT [ID], Y1, X1, LOCATION "
            l_street2 = l_street2 & " FROM [inter] "
            l_street2 = l_street2 & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
            ' Only the bracketed tokens are replaced, so the bare column names X1 and Y1 in the
            ' text are left alone.
            l_street2 = l_street2.Replace("[X1]", l_x1.ToString)
            l_street2 = l_street2.Replace("[X2]", l_x2.ToString)
            l_street2 = l_street2.Replace("[Y1]", l_y1.ToString)
            l_street2 = l_street2.Replace("[Y2]", l_y2.ToString)
            l_dr = l_cn.modGetOdbcDataReader(m_DBPath, l_street2, "inter", m_Pwd)
            If l_dr Is Nothing = False Then
                If l_dr.HasRows = True Then
                    If argFeatures = True Then
                        While l_dr.Read
                            l_findex += 1
                            ' m_IDIntersection is set only here, from the first row, so it stays
                            ' -1 whenever argFeatures is False.
                            If l_findex = 1 Then
                                m_IDIntersection = l_dr.Item("id")
                            End If
                            ReDim Preserve m_CalcFeatures(l_findex - 1)
                            l_Feature = New clsXGFeature
                            m_CalcFeatures(l_findex - 1) = l_Feature
                            l_Feature.Type = GsFeatureTypes.Intersection
                            l_Feature.ID = l_dr.Item("ID")
                            l_Feature.X1 = l_dr.Item("x1")
                            l_Feature.Y1 = l_dr.Item("y1")
                            l_Feature.FullName = l_dr.Item("location")
                            l_Feature.Type = GsFeatureTypes.Intersection
                        End While
                    End If
                End If
            End If
            l_street2 = "SELECT qryaddsessions.id, qryaddsessions.FULLADD, qryaddsessions.PLACENAME, qryaddsessions.Y1, qryaddsessions.X1, qryaddsessions.LayerName, qryaddsessions.MUID_G "
            l_street2 = l_street2 & " FROM qryaddsessions "
            l_street2 = l_street2 & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
            l_street2 = l_street2.Replace("[X1]", l_x1.ToString)
            l_street2 = l_street2.Replace("[X2]", l_x2.ToString)
            l_street2 = l_street2.Replace("[Y1]", l_y1.ToString)
            l_street2 = l_street2.Replace("[Y2]", l_y2.ToString)
            l_dr = l_cn.modGetOdbcDataReader(m_DBPath, l_street2, "place", m_Pwd)
            ' The distance starts at a large sentinel so the first point read always becomes the
            ' nearest.
            l_Dist = 999999999
            If l_dr Is Nothing = False Then


                While l_dr.Read
                    If argFeatures = True Then
                        l_findex += 1
                        ReDim Preserve m_CalcFeatures(l_findex - 1)
                        l_Feature = New clsXGFeature
                        m_CalcFeatures(l_findex - 1) = l_Feature
                        l_Feature.Type = GsFeatureTypes.Place
                        l_Feature.ID = l_dr.Item("ID")
                        l_Feature.X1 = l_dr.Item("x1")
                        l_Feature.Y1 = l_dr.Item("y1")
                        l_Feature.FullName = l_dr.Item("fulladd")
                        If Not IsDBNull(l_dr.Item("layername")) Then
                            l_Feature.LayerName = l_dr.Item("layername")
                        End If
                        If Not IsDBNull(l_dr.Item("muid_g")) Then
                            l_Feature.MUIDG = l_dr.Item("muid_g")
                        End If
                        l_Feature.Type = GsFeatureTypes.Place
                    End If
                    ' Every point in the box is compared by straight-line distance to the click,
                    ' and the nearest sets the place text, with the distance rounded to a whole
                    ' number: 12.6 gives "(Dist: 13)". The same id goes into both m_IDPlace and
                    ' m_IDAddress.
                    l_DistL = (((argX - l_dr.Item("X1")) ^ 2 + (argY - l_dr.Item("Y1")) ^ 2) ^ 0.5)
                    If l_DistL < l_Dist Then
                        l_Dist = l_DistL
                        If Not IsDBNull(l_dr.Item("fulladd")) Then
                            l_fulladd = l_dr.Item("fulladd")
                        Else
                            l_fulladd = ""
                        End If
                        If Not IsDBNull(l_dr.Item("placename")) Then
                            l_place1 = l_dr.Item("placename")
                        Else
                            l_place1 = ""
                        End If
                        m_IDPlace = l_dr.Item("id")
                        m_IDAddress = l_dr.Item("id")
                        ' A full address starting with UNK counts as missing, so the place name is
                        ' shown instead.
                        If l_fulladd.ToUpper.StartsWith("UNK") Then
                            l_fulladd = ""
                        End If
                        If l_fulladd = "" Then
                            m_CalcPlace = "Place: " & l_place1 & " (Dist: " & Format(l_DistL, "0") & ")"
                        Else
                            m_CalcPlace = "Place: " & l_fulladd & " (Dist: " & Format(l_DistL, "0") & ")"
                        End If
                    End If

                End While
            End If

            l_street = "SELECT PNTS.FID, roadslayer.id, ROADSLAYER.FULLNAME, PNTS.x1, PNTS.y1, PNTS.x2, PNTS.y2, PNTS.LEN, PNTS.STA, roadslayer.county, roadslayer.state, "
            l_street = l_street & " ROADSLAYER.LFROM, ROADSLAYER.LTO, ROADSLAYER.RFROM, ROADSLAYER.RTO, ROADSLAYER.BEGMP, ROADSLAYER.ENDMP, ROADSLAYER.REVERSED, roadslayer.length "
            l_street = l_street & " FROM PNTS INNER JOIN ROADSLAYER ON PNTS.FID = ROADSLAYER.FID "
            ' A segment qualifies if either endpoint lies strictly inside the box, so a segment
            ' that crosses the box with both ends outside it is not read.
            l_street = l_street & "WHERE(((PNTS.x1) > [X1] And (PNTS.x1) < [X2]) And ((PNTS.y1) > [Y1] And (PNTS.y1) < [Y2])) Or (((PNTS.x2) > [X1] And (PNTS.x2) < [X2]) And ((PNTS.y2) > [Y1] And (PNTS.y2) < [Y2])) "
            l_street = l_street.Replace("[X1]", l_x1.ToString)
            l_street = l_street.Replace("[X2]", l_x2.ToString)
            l_street = l_street.Replace("[Y1]", l_y1.ToString)
            l_street = l_street.Replace("[Y2]", l_y2.ToString)
            l_dr = l_cn.modGetOdbcDataReader(m_DBPath, l_street, "pnts", m_Pwd)
            ' Reset for the road pass; an l_index of -1 means no segment has been chosen yet.
            l_Dist = 99999999
            l_index = -1
            If l_dr Is Nothing = False Then

                While l_dr.Read
                    If argFeatures = True Then
                        l_findex += 1
                        ReDim Preserve m_CalcFeatures(l_findex - 1)
                        l_Feature = New clsXGFeature
                        m_CalcFeatures(l_findex - 1) = l_Feature
                        l_Feature.Type = GsFeatureTypes.RoadSegment
                        l_Feature.ID = l_dr.Item("FID")
                        l_Feature.X1 = l_dr.Item("x1")
                        l_Feature.Y1 = l_dr.Item("y1")
                        l_Feature.X2 = l_dr.Item("x2")
                        l_Feature.Y2 = l_dr.Item("y2")
                        l_Feature.FullName = l_dr.Item("fullname")
                        l_Feature.Type = GsFeatureTypes.RoadSegment
                    End If
                    l_pnt = New PointF
                    l_pntl = New PointF
                    l_pntclick = New PointF
                    l_pntclick.X = argX
                    l_pntclick.Y = argY
                    l_pnt.X = l_dr.Item("x1")
                    l_pnt.Y = l_dr.Item("y1")
                    l_pntl.X = l_dr.Item("x2")
                    l_pntl.Y = l_dr.Item("y2")
                    Dim l_YLATtf As Boolean = True
                    ' After GetPerp returns True, l_x1 and l_y1 are read as the candidate point on
                    ' the segment. The point is kept only if it lies within the segment's x and y
                    ' extents, inclusive, so points beyond either end are rejected.
                    If GetPerp(l_x1, l_y1, l_pnt, l_pntl, l_pntclick) Then
                        If l_pnt.X > l_pntl.X Then
                            If l_x1 <= l_pnt.X And l_x1 >= l_pntl.X Then
                            Else
                                l_YLATtf = False
                            End If
                        Else
                            If l_x1 <= l_pntl.X And l_x1 >= l_pnt.X Then
                            Else
                                l_YLATtf = False
                            End If
                        End If
                        If l_YLATtf = True Then
                            If l_pnt.Y > l_pntl.Y Then
                                If l_y1 <= l_pnt.Y And l_y1 >= l_pntl.Y Then
                                Else
                                    l_YLATtf = False
                                End If
                            Else
                                If l_y1 <= l_pntl.Y And l_y1 >= l_pnt.Y Then
                                Else
                                    If l_y1 = l_pntl.Y And l_y1 = l_pnt.Y Then

                                    Else
                                        l_YLATtf = False
                                    End If
                                End If
                            End If
                        End If

                        If l_YLATtf = True Then
                            ' Among accepted segments, the one whose candidate point is nearest
                            ' the click wins. Its road attributes are copied into locals for the
                            ' calculation after the loop.
                            l_DistL = ((((argX - l_x1) ^ 2) + ((argY - l_y1) ^ 2)) ^ 0.5)
                            If l_DistL < l_Dist Then
                                Debug.WriteLine(l_dr.Item("reversed"))
                                ' l_pnt1 is the end that addresses count from: x1,y1 when reversed
                                ' is "N", otherwise x2,y2.
                                If l_dr.Item("reversed") = "N" Then
                                    l_pnt1 = l_pnt
                                    l_pntr = l_pntl
                                Else
                                    l_pnt1 = l_pntl
                                    l_pntr = l_pnt
                                End If
                                l_pntp = New PointF
                                l_pntp.X = l_x1
                                l_pntp.Y = l_y1
                                l_pntc = l_pntclick
                                l_index = l_dr.Item("fid")

                                l_fullname = l_dr.Item("fullname")
                                m_CalcCounty = l_dr.Item("county")
                                m_CalcState = l_dr.Item("state")
                                m_CalcStreet = l_fullname
                                l_Len = l_dr.Item("len")
                                l_ToAddNum = l_dr.Item("rfrom")
                                l_FromAddNum = l_dr.Item("lfrom")
                                l_RToIndex = l_dr.Item("rto")
                                l_LToIndex = l_dr.Item("lto")

                                ' Zero range ends borrow from others in a fixed chain: lfrom from
                                ' rfrom, rfrom from lfrom, lto from lfrom, rto from lto. With
                                ' lfrom 0, lto 0, rfrom 100 and rto 198, the values become 100,
                                ' 100, 100 and 198.
                                If l_FromAddNum = 0 Then
                                    l_FromAddNum = l_ToAddNum
                                End If
                                If l_ToAddNum = 0 Then
                                    l_ToAddNum = l_FromAddNum
                                End If
                                If l_LToIndex = 0 Then
                                    l_LToIndex = l_FromAddNum
                                End If
                                If l_RToIndex = 0 Then
                                    l_RToIndex = l_LToIndex
                                End If
                                l_RLen = l_dr.Item("length")
                                l_rev = l_dr.Item("reversed")
                                l_StartSta = l_dr.Item("sta")
                                If Not IsDBNull(l_dr.Item("begmp")) Then
                                    l_MPLow = l_dr.Item("begmp")
                                Else
                                    l_MPLow = 0
                                End If
                                If Not IsDBNull(l_dr.Item("endmp")) Then
                                    l_MPHigh = l_dr.Item("endmp")
                                Else
                                    l_MPHigh = 0
                                End If
                                ' m_IDRoad is the roadslayer id, while the features and l_index
                                ' use the FID shared with pnts.
                                m_IDRoad = l_dr.Item("id")
                                l_Dist = l_DistL
                            End If
                        End If

                    Else

                    End If

                End While
                If l_index <> -1 Then
                    ' The mile point is written only when endmp exceeds begmp. The distance is sta
                    ' minus the segment's len, plus the distance from l_pnt1 to the projected
                    ' point, divided by 5280. For example, sta 2000, len 500 and 100 give 1600 /
                    ' 5280, shown as "0.30 MP - name".
                    If l_MPHigh > l_MPLow Then
                        l_DistL = (l_StartSta - l_Len) + ((((l_pntp.X - l_pnt1.X) ^ 2) + ((l_pntp.Y - l_pnt1.Y) ^ 2)) ^ 0.5)
                        l_DistL = l_DistL / 5280
                        m_CalcMP = Format(l_DistL, "0.00") & " MP - " & l_fullname
                    End If
                    ' PickPointLeft decides whether the left or the right range is used.
                    ' Non-reversed roads count from the from-number at sta − len plus the offset.
                    ' Reversed roads count from the to-number at length − sta plus the offset.
                    If PickPointLeft(l_pntc, l_pnt1, l_pntp) = True Then
                        If l_rev = "N" Then
                            ' The number range divided by the road length, times the distance,
                            ' gives the offset from the start number, which the Integer assignment
                            ' rounds. Example: lfrom 101, lto 199, length 1000 and distance 455
                            ' give 101 + 44.59 = 145.59, stored as 146. Its parity differs from
                            ' 101, so it becomes 147.
                            l_Lr = (l_LToIndex - l_FromAddNum) / l_RLen
                            l_DistL = (l_StartSta - l_Len) + ((((l_pntp.X - l_pnt1.X) ^ 2) + ((l_pntp.Y - l_pnt1.Y) ^ 2)) ^ 0.5)
                            l_DistX = l_FromAddNum + (l_DistL * l_Lr)
                            ' If the result's parity from IsOdd differs from the start number's,
                            ' it is raised by one so the side keeps one parity.
                            If IsOdd(l_FromAddNum) Then
                                If IsOdd(l_DistX) = False Then
                                    l_DistX = l_DistX + 1
                                End If
                            Else
                                If IsOdd(l_DistX) = True Then
                                    l_DistX = l_DistX + 1
                                End If
                            End If
                            m_CalcAddress = l_DistX.ToString & " " & l_fullname
                        Else
                            ' Reversed left side: the rate uses lfrom − lto and counting starts
                            ' from lto.
                            l_Lr = (l_FromAddNum - l_LToIndex) / l_RLen
                            l_DistL = (l_RLen - l_StartSta) + ((((l_pntp.X - l_pnt1.X) ^ 2) + ((l_pntp.Y - l_pnt1.Y) ^ 2)) ^ 0.5)
                            l_DistX = l_LToIndex + (l_DistL * l_Lr)
                            If IsOdd(l_LToIndex) Then
                                If IsOdd(l_DistX) = False Then
                                    l_DistX = l_DistX + 1
                                End If
                            Else
                                If IsOdd(l_DistX) = True Then
                                    l_DistX = l_DistX + 1
                                End If
                            End If
                            m_CalcAddress = l_DistX.ToString & " " & l_fullname
                        End If
                    Else
                        If l_rev = "N" Then
                            ' Right side uses rfrom and rto the same way, starting from rfrom, or
                            ' from rto when reversed.
                            l_Lr = (l_RToIndex - l_ToAddNum) / l_RLen
                            l_DistL = (l_StartSta - l_Len) + ((((l_pntp.X - l_pnt1.X) ^ 2) + ((l_pntp.Y - l_pnt1.Y) ^ 2)) ^ 0.5)
                            l_DistX = l_ToAddNum + (l_DistL * l_Lr)
                            If IsOdd(l_ToAddNum) Then
                                If IsOdd(l_DistX) = False Then
                                    l_DistX = l_DistX + 1
                                End If
                            Else
                                If IsOdd(l_DistX) = True Then
                                    l_DistX = l_DistX + 1
                                End If
                            End If
                            m_CalcAddress = l_DistX.ToString & " " & l_fullname
                        Else
                            l_Lr = (l_ToAddNum - l_RToIndex) / l_RLen
                            l_DistL = (l_RLen - l_StartSta) + ((((l_pntp.X - l_pnt1.X) ^ 2) + ((l_pntp.Y - l_pnt1.Y) ^ 2)) ^ 0.5)
                            l_DistX = l_RToIndex + (l_DistL * l_Lr)
                            If IsOdd(l_RToIndex) Then
                                If IsOdd(l_DistX) = False Then
                                    l_DistX = l_DistX + 1
                                End If
                            Else
                                If IsOdd(l_DistX) = True Then
                                    l_DistX = l_DistX + 1
                                End If
                            End If
                            m_CalcAddress = l_DistX.ToString & " " & l_fullname
                        End If
                    End If
                    Return True
                Else
                    ' No segment passed the projection test, so the method returns False with
                    ' m_CalcAddress and m_CalcStreet still empty.
                    Debug.WriteLine(l_index & "," & l_fullname & " ")
                    Return False
                End If
            Else
                Return False
            End If



        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses free text into the shared search state that every Find* routine reads: area filters,
    ''' house number, mile point, m_SearchString, m_StandardAddress and m_StandardType. Returns the
    ''' street words after the house number has been removed.
    ''' </summary>
    Public Function StandardizeAddress(ByVal argSearchString As String) As String
        Dim i As Integer
        Dim l_Arry(), l_arry2() As String
        Dim l_Search, l_test As String
        ' Everything is upper-cased first, so the type-table lookups and the LIKE filters all see
        ' capitals.
        l_Search = UCase(argSearchString)

        'Strip County, State, and ZipCode Out
        m_StateSQL = ""
        m_ZipSQL = ""
        m_CountySQL = ""
        m_State = ""
        m_Zip = ""
        m_State = ""
        ' Comma pieces after the first are county, zip and state, in that order. Empty pieces add
        ' no filter, and apostrophes are doubled only inside the SQL fragments. "MAIN
        ' ST,ADAMS,,OH" gives a county and a state filter.
        l_arry2 = l_Search.Split(",")
        Select Case l_arry2.Length - 1
            Case 0
            Case 1
                'County
                l_Search = l_arry2(0)
                If l_arry2(1) <> "" Then
                    m_CountySQL = " county like '" & l_arry2(1).Replace("'", "''") & "%'"
                    m_County = l_arry2(1)
                End If
            Case 2
                'County, zip
                l_Search = l_arry2(0)
                If l_arry2(1) <> "" Then
                    m_CountySQL = " county like '" & l_arry2(1).Replace("'", "''") & "%'"
                    m_County = l_arry2(1)
                End If
                If l_arry2(2) <> "" Then
                    m_ZipSQL = " zipcode like '" & l_arry2(2).Replace("'", "''") & "%'"
                    m_Zip = l_arry2(2)
                End If

            Case 3
                'County, zip, state
                l_Search = l_arry2(0)
                If l_arry2(1) <> "" Then
                    m_CountySQL = " county like '" & l_arry2(1).Replace("'", "''") & "%'"
                    m_County = l_arry2(1)

                End If
                If l_arry2(2) <> "" Then
                    m_ZipSQL = " zipcode like '" & l_arry2(2).Replace("'", "''") & "%'"
                    m_Zip = l_arry2(2)

                End If
                If l_arry2(3) <> "" Then
                    m_StateSQL = " state like '" & l_arry2(3).Replace("'", "''") & "%'"
                    m_State = l_arry2(3)
                End If
        End Select


        l_Search = l_Search.Replace(":", "")
        l_Search = l_Search.Replace("'", "")
        ' A leading '#' turns every '#' in the text into the LIKE wildcard '%'.
        If l_Search.StartsWith("#") Then
            l_Search = l_Search.Replace("#", "%")
        End If
        ' Stored before the house number is removed, so FindPlaceName receives the number as part
        ' of its text.
        m_SearchString = l_Search
        l_Arry = l_Search.Split(" ")
        m_AddNum = -1
        ' A numeric first word is taken off as the house number, and the rest is rejoined with
        ' single spaces. "12.5" also sets m_MP, and the implicit conversion rounds m_AddNum to 12.
        If IsNumeric(l_Arry(0)) Then
            m_AddNum = l_Arry(0)
            i = InStr(l_Arry(0), ".")
            If i > 0 Then
                m_MP = l_Arry(0)
            Else
                m_MP = -1
            End If
            l_Search = ""
            For i = 1 To l_Arry.Length - 1
                l_Search = l_Search & l_Arry(i) & " "
            Next
            l_Search = l_Search.Trim
            l_Arry = l_Search.Split(" ")
        End If

        ' Classifies by the number of remaining words. One word is type 0, and five or more stay
        ' type 0 unchanged. For two to four words, a leading direction from xgprefix makes type 1
        ' or 2, and a trailing street type makes type 2 or 4. The last word is checked first as a
        ' standard value, then as an alias that is replaced by its value.
        Select Case l_Arry.Length - 1
            Case 0
                StandardizeAddress = l_Search
                m_StandardAddress = l_Search
                m_StandardType = 0
            Case 1
                If IsNumeric(l_Arry(0)) = True Then
                    Exit Select
                End If
                ' Examples: "N MAIN" gives N|MAIN as type 1. "MAIN ST", with ST a known suffix
                ' value, gives MAIN|ST as type 4. "MAIN FOO", with FOO neither value nor alias,
                ' stays "MAIN FOO" as type 0.
                If IsValidPreDir(l_Arry(0)) = True Then
                    StandardizeAddress = l_Search
                    m_StandardAddress = l_Arry(0) & "|" & l_Arry(1)
                    m_StandardType = 1
                Else
                    If IsValidStrType(l_Arry(1)) = True Then
                        StandardizeAddress = l_Search
                        m_StandardAddress = l_Arry(0) & "|" & l_Arry(1)
                        m_StandardType = 4
                    Else
                        l_test = TestforStrType(l_Arry(1))
                        If l_test <> "" Then
                            l_Arry(1) = l_test
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Arry(0) & "|" & l_Arry(1)
                            m_StandardType = 4
                        Else
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Search
                            m_StandardType = 0
                        End If
                    End If
                End If
            Case 2
                If IsNumeric(l_Arry(0)) = True Then
                    Exit Select
                End If
                ' With a direction but no recognised type, the last two words become the name: "N
                ' MAIN FOO" gives N|MAIN FOO as type 1. Without a direction, the first two words
                ' form the name: "OLD MILL RD" gives OLD MILL|RD as type 4.
                If IsValidPreDir(l_Arry(0)) = True Then
                    If IsValidStrType(l_Arry(2)) Then
                        StandardizeAddress = l_Search
                        m_StandardAddress = l_Arry(0) & "|" & l_Arry(1) & "|" & l_Arry(2)
                        m_StandardType = 2
                    Else
                        l_test = TestforStrType(l_Arry(2))
                        If l_test <> "" Then
                            l_Arry(2) = l_test
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Arry(0) & "|" & l_Arry(1) & "|" & l_Arry(2)
                            m_StandardType = 2
                        Else
                            'Try add No details
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Arry(0) & "|" & l_Arry(1) & " " & l_Arry(2)
                            m_StandardType = 1
                        End If
                    End If
                Else
                    If IsValidStrType(l_Arry(2)) = True Then
                        StandardizeAddress = l_Search
                        m_StandardAddress = l_Arry(0) & " " & l_Arry(1) & "|" & l_Arry(2)
                        m_StandardType = 4
                    Else
                        l_test = TestforStrType(l_Arry(2))
                        If l_test <> "" Then
                            l_Arry(2) = l_test
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Arry(0) & " " & l_Arry(1) & "|" & l_Arry(2)
                            m_StandardType = 4
                        Else
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Arry(0) & " " & l_Arry(1) & " " & l_Arry(2)
                            m_StandardType = 0
                        End If

                    End If
                End If
            Case 3
                If IsNumeric(l_Arry(0)) = True Then
                    Exit Select
                End If
                ' Four words follow the same rules with a longer name: "N OLD MILL RD" gives N|OLD
                ' MILL|RD as type 2, and "BIG OLD MILL RD" gives BIG OLD MILL|RD as type 4.
                If IsValidPreDir(l_Arry(0)) = True Then

                    If IsValidStrType(l_Arry(3)) Then
                        StandardizeAddress = l_Search
                        m_StandardAddress = l_Arry(0) & "|" & l_Arry(1) & " " & l_Arry(2) & "|" & l_Arry(3)
                        m_StandardType = 2
                    Else
                        l_test = TestforStrType(l_Arry(3))
                        If l_test <> "" Then
                            l_Arry(3) = l_test
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Arry(0) & "|" & l_Arry(1) & " " & l_Arry(2) & "|" & l_Arry(3)
                            m_StandardType = 2
                        Else
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Arry(0) & "|" & l_Arry(1) & " " & l_Arry(2) & " " & l_Arry(3)
                            m_StandardType = 1
                        End If
                    End If
                Else
                    If IsValidStrType(l_Arry(3)) = True Then
                        StandardizeAddress = l_Search
                        m_StandardAddress = l_Arry(0) & " " & l_Arry(1) & " " & l_Arry(2) & "|" & l_Arry(3)
                        m_StandardType = 4
                    Else
                        l_test = TestforStrType(l_Arry(3))
                        If l_test <> "" Then
                            l_Arry(3) = l_test
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Arry(0) & " " & l_Arry(1) & " " & l_Arry(2) & "|" & l_Arry(3)
                            m_StandardType = 4
                        Else
                            StandardizeAddress = l_Search
                            m_StandardAddress = l_Arry(0) & " " & l_Arry(1) & " " & l_Arry(2) & " " & l_Arry(3)
                            m_StandardType = 0
                        End If

                    End If
                End If
            Case Else
                StandardizeAddress = l_Search
                m_StandardAddress = l_Search
                m_StandardType = 0
        End Select

        Return l_Search
    End Function
    ''' <summary>
    ''' True when the word, upper-cased, equals one of the distinct suffix values loaded from
    ''' xgsuffix. Aliases are handled by TestforStrType instead.
    ''' </summary>
    Private Function IsValidStrType(ByVal argString As String) As Boolean
        Try

            Dim i As Integer
            Dim l_Type As clsStandardType
            argString = argString.ToUpper
            For i = 0 To m_StrTypCntU - 1
                l_Type = m_StreetTypesU(i)
                If l_Type.TypeValue.ToUpper = argString Then
                    Return True
                End If
            Next

            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Grows the table by one new element and returns it, so InitializeSearch can fill its alias,
    ''' name and value in place. The count and the array length always move together.
    ''' </summary>
    Private Function AddSuffixType() As clsStandardType

        m_SuffixCnt += 1
        ReDim Preserve m_SuffixTypes(m_SuffixCnt - 1)
        Dim l_type As New clsStandardType
        m_SuffixTypes(m_SuffixCnt - 1) = l_type
        Return m_SuffixTypes(m_SuffixCnt - 1)
    End Function
    Private Function AddPrefixType() As clsStandardType

        m_PrefixCnt += 1
        ReDim Preserve m_PrefixTypes(m_PrefixCnt - 1)
        Dim l_type As New clsStandardType
        m_PrefixTypes(m_PrefixCnt - 1) = l_type
        Return m_PrefixTypes(m_PrefixCnt - 1)
    End Function
    Private Function AddStreetType() As clsStandardType

        m_StrTypCnt += 1
        ReDim Preserve m_StreetTypes(m_StrTypCnt - 1)
        Dim l_type As New clsStandardType
        m_StreetTypes(m_StrTypCnt - 1) = l_type
        Return m_StreetTypes(m_StrTypCnt - 1)
    End Function
    Private Function AddStreetTypeU() As clsStandardType

        m_StrTypCntU += 1
        ReDim Preserve m_StreetTypesU(m_StrTypCntU - 1)
        Dim l_type As New clsStandardType
        m_StreetTypesU(m_StrTypCntU - 1) = l_type
        Return m_StreetTypesU(m_StrTypCntU - 1)
    End Function
    ''' <summary>
    ''' Collects address and place features for a map box and appends them to m_Results. It does not
    ''' clear the list first, so results from an earlier search stay ahead of these. Returns 1, or
    ''' -1 on an exception.
    ''' </summary>
    Public Function FindBox(ByVal argXmin As Double, ByVal argYmin As Double, ByVal argXmax As Double, ByVal argYmax As Double, Optional ByVal argSearch As String = "") As Integer
        Try
            Dim l_cn As New clsCN
            Dim l_MaxWidth As Double = -1
            Dim l_MaxHeight As Double = -1
            Dim l_CenterX, l_CenterY, l_Height, l_Width As Double
            Dim l_Xmin, l_Xmax, l_Ymin, l_Ymax As Double
            Dim l_main, l_path As String
            Dim l_Dr As DataTableReader
            Dim l_Result As clsXGGeoCodeResults
            Dim l_SQL, l_SubSQL As String
            Dim l_Info(), l_FInfo() As String
            Dim l_nf, l_ca As Boolean
            Dim i, j As Integer
            Dim l_ls As Integer
            Dim l_tba As clsToByteArray

            l_Xmin = argXmin
            l_Xmax = argXmax
            l_Ymin = argYmin
            l_Ymax = argYmax
            l_Width = argXmax - argXmin
            l_Height = argYmax - argYmin
            l_CenterX = (argXmax + argXmin) / 2
            l_CenterY = (argYmax + argYmin) / 2
            ' Per-database limits come from tblGSSearch in avasettings.ava in the database's
            ' folder, matched on the name GetFileName gives for m_DBPath. If several rows match,
            ' the last one wins, and -1 means no limit.
            GetFileName(m_DBPath, l_main, l_path)
            l_Dr = l_cn.modGetOdbcDataReader(l_path & "avasettings.ava", "Select * from tblGSSearch", "QSearch", "")
            If l_Dr Is Nothing = False Then
                While l_Dr.Read
                    If l_Dr("name").ToString.ToUpper = l_main.ToUpper Then
                        l_MaxWidth = l_Dr("maxwidth")
                        l_MaxHeight = l_Dr("maxheight")
                    End If
                End While
            End If
            l_Dr = Nothing
            ' The box is shrunk to the limits and then halved. A 400 by 300 box with maxwidth 200
            ' and no height limit becomes half-width 100 and half-height 150 around the same
            ' centre.
            If l_MaxWidth <> -1 Then
                If l_MaxWidth < l_Width Then
                    l_Width = l_MaxWidth
                End If
            End If
            If l_MaxHeight <> -1 Then
                If l_MaxHeight < l_Height Then
                    l_Height = l_MaxHeight
                End If
            End If
            l_Width = l_Width / 2
            l_Height = l_Height / 2
            l_SQL = ""
            l_SubSQL = ""
            ' Databases above version 10 match features by extent. The centre must lie within
            ' minx..maxx widened by the half-width and miny..maxy widened by the half-height,
            ' which selects extents overlapping the clamped box. For centre 50,25 with half-sizes
            ' 50 and 25, a feature with minx 120 is left out because 50 is less than 70.
            If Val(m_dbVersion) > 10 Then
                If argSearch = "" Then
                    l_SQL = "SELECT *, qryaddsessions.addresslayer_id as id from qryaddsessions "
                    l_SQL = l_SQL & " where ([X] >= minx - [W] and [X] <= maxx + [W] and [Y] >= miny - [H] and [Y] <= maxy + [H])"
                    l_SQL = l_SQL.Replace("[X]", CStr(l_CenterX))
                    l_SQL = l_SQL.Replace("[Y]", CStr(l_CenterY))
                    l_SQL = l_SQL.Replace("[H]", CStr(l_Height))
                    l_SQL = l_SQL.Replace("[W]", CStr(l_Width))
                Else
                    ' With search text, the extent filter applies only to rows whose placename
                    ' contains that text.
                    l_SubSQL = "(SELECT *, qryaddsessions.addresslayer_id as id from qryaddsessions "
                    l_SubSQL = l_SubSQL & " where placename like '%" & argSearch.Replace("'", "''") & "%')"
                    l_SQL = "select * from " & l_SubSQL
                    l_SQL = l_SQL & " where ([X] >= minx - [W] and [X] <= maxx + [W] and [Y] >= miny - [H] and [Y] <= maxy + [H])"
                    l_SQL = l_SQL.Replace("[X]", CStr(l_CenterX))
                    l_SQL = l_SQL.Replace("[Y]", CStr(l_CenterY))
                    l_SQL = l_SQL.Replace("[H]", CStr(l_Height))
                    l_SQL = l_SQL.Replace("[W]", CStr(l_Width))
                End If
            Else
                ' Older databases test the point x1,y1 strictly inside the original box, without
                ' the width and height limits.
                l_SQL = "SELECT qryaddsessions.id, qryaddsessions.FULLADD, qryaddsessions.PLACENAME, qryaddsessions.Y1, qryaddsessions.X1, qryaddsessions.LayerName "
                l_SQL = l_SQL & " FROM qryaddsessions "
                l_SQL = l_SQL & " where X1 > [X1] and X1 < [X2] AND Y1 > [Y1] AND Y1 < [Y2] "
                l_SQL = l_SQL.Replace("[X1]", l_Xmin.ToString)
                l_SQL = l_SQL.Replace("[X2]", l_Xmax.ToString)
                l_SQL = l_SQL.Replace("[Y1]", l_Ymin.ToString)
                l_SQL = l_SQL.Replace("[Y2]", l_Ymax.ToString)
            End If
            l_Dr = l_cn.modGetOdbcDataReader(m_DBPath, l_SQL, "GS", m_Pwd)
            j = 0
            If l_Dr Is Nothing = False Then
                ReDim l_FInfo(4)
                ReDim l_Info(4)
                l_nf = False
                l_ca = False
                i = 0
                For i = 0 To l_Dr.FieldCount - 1
                    If l_Dr.GetName(i).ToUpper = "INFO1" Then
                        l_nf = True
                    End If
                    If l_Dr.GetName(i).ToUpper = "M_ARCTYPE" Then
                        l_ca = True
                    End If
                Next
                While l_Dr.Read
                    l_Result = New clsXGGeoCodeResults
                    ' A null, empty or UNK-prefixed full address makes the row a PLACE named by
                    ' placename, or "UNK" when that is null too. Otherwise the row is an ADDRESS.
                    If Not IsDBNull(l_Dr("fulladd")) Then
                        If l_Dr("fulladd").ToString.ToUpper.StartsWith("UNK") Or l_Dr("fulladd") = "" Then
                            l_Result.FullStreet = l_Dr("placename")
                            l_Result.FeatureType = "PLACE"
                        Else
                            l_Result.FullStreet = l_Dr("fulladd")
                            l_Result.FeatureType = "ADDRESS"
                        End If
                    Else
                        If Not IsDBNull(l_Dr("placename")) Then
                            l_Result.FullStreet = l_Dr("placename")
                        Else
                            l_Result.FullStreet = "UNK"
                        End If
                        l_Result.FeatureType = "PLACE"
                    End If
                    ' Null area fields and unit are left unset on the result rather than set to
                    ' empty text.
                    If Not IsDBNull(l_Dr("city")) Then
                        l_Result.City = l_Dr("city")
                    End If
                    If Not IsDBNull(l_Dr("county")) Then
                        l_Result.County = l_Dr("county")
                    End If
                    If Not IsDBNull(l_Dr("state")) Then
                        l_Result.State = l_Dr("state")
                    End If
                    If Not IsDBNull(l_Dr("zipcode")) Then
                        l_Result.ZipCode = l_Dr("zipcode")
                    End If
                    If Not IsDBNull(l_Dr("unit")) Then
                        l_Result.Unit = l_Dr("unit")
                    End If
                    If l_nf = True Then
                        ReDim l_Result.Info(4)
                        ReDim l_Result.FInfo(4)
                        j = 0
                        Do
                            If Not IsDBNull(l_Dr("INFO" & Format(j + 1))) Then
                                l_Result.Info(j) = l_Dr("info" & Format(j + 1))
                            Else
                                l_Result.Info(j) = ""
                            End If
                            If Not IsDBNull(l_Dr("FINFO" & Format(j + 1))) Then
                                l_Result.FInfo(j) = l_Dr("finfo" & Format(j + 1))
                            Else
                                l_Result.FInfo(j) = ""
                            End If
                            j += 1
                        Loop Until j > 4
                    End If
                    If l_ca = True Then
                        l_tba = New clsToByteArray
                        If Not IsDBNull(l_Dr("m_arctype")) Then
                            If Not IsDBNull(l_Dr("m_arc")) Then
                                If l_Dr("m_arctype").ToString.ToLower = "polygon" Then
                                    l_Result.gsPolygon = l_tba.PointstoXML(l_tba.ByteArraytoPoints(l_Dr("m_arc")), "polygon")
                                Else
                                    l_Result.gsPolyline = l_tba.PointstoXML(l_tba.ByteArraytoPoints(l_Dr("m_arc")), "polyline")
                                End If
                            End If
                        End If
                    End If
                    If Val(m_dbVersion) > 10 Then
                        If Not IsDBNull(l_Dr("muid_g")) Then
                            l_Result.MUIDG = l_Dr("muid_g")
                        Else
                            l_Result.MUIDG = ""
                        End If
                    End If
                    If Not IsDBNull(l_Dr("layername")) Then
                        l_Result.LayerName = l_Dr("layername")
                    Else
                        l_Result.LayerName = ""
                    End If
                    If Not IsDBNull(l_Dr("x1")) Then
                        l_Result.X1 = l_Dr("x1")
                    End If
                    If Not IsDBNull(l_Dr("y1")) Then
                        l_Result.y1 = l_Dr("y1")
                    End If
                    AddtoResults(l_Result)
                    l_ls += 1
                    ' Up to 5001 rows are added, a higher cap than the text searches use.
                    If l_ls > 5000 Then
                        Exit While
                    End If
                End While
            End If
            Return 1
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class
