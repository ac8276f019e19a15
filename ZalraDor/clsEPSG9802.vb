''' <summary>
''' Converts between geographic coordinates and Lambert Conformal Conic grid coordinates on a GRS
''' 1980 or Clarke 1866 ellipsoid, with the ellipsoid radius expressed in US survey feet. The
''' constructor fills an in-memory DataSet with ellipsoid constants and an empty parameter table.
''' ReadProjection or ReadKY1Z then parses a .prj text of bracketed, comma-separated tokens, picks
''' the ellipsoid row through SetEllipsoid and stores the projection parameters through
''' SetParameters. Once both are set, callers assign Lat/Lng and call Forward to get X/Y, or assign
''' X/Y and call Reverse to get Lat/Lng. Each PRJGet helper reopens the file named in m_PRJ, so that
''' field must be set before any of them runs.
''' </summary>
Public Class clsEPSG9802
    Private m_DS As DataSet
    Private m_Lat, m_Lng As Double
    Private m_X, m_Y As Double
    ''' <summary>
    ''' Ellipsoid name that SetEllipsoid looks up; this default is only a name, because m_ERow stays
    ''' Nothing until SetEllipsoid runs.
    ''' </summary>
    Private m_Ellipsoid As String = "GRS_1980"
    ''' <summary>
    ''' Row of the SPHEROID table that supplies e, e2 and radiusf to CalcM, CalcT, Forward and
    ''' Reverse; while it is Nothing, those members throw.
    ''' </summary>
    Private m_ERow As DataRow = Nothing

    'Read from .prj file
    Private m_PRJ As String = ""
    Private m_PrjName As String = ""
    ''' <summary>
    ''' Set only by ReadProjection and ReadKY1Z: True when the spheroid, the projection, all six
    ''' parameters and a Foot_US unit were all found.
    ''' </summary>
    Private m_Valid As Boolean = False
    Friend ReadOnly Property Valid As Boolean
        Get
            Return m_Valid
        End Get
    End Property
    Friend ReadOnly Property PrjName As String
        Get
            Return m_PrjName
        End Get
    End Property

    ''' <summary>
    ''' Accepts only Clarke_1866 or GRS_1980, in any case; any other name falls back to grs_1980.
    ''' The matching SPHEROID row, compared without case, becomes m_ERow; if no row matches, m_ERow
    ''' keeps its earlier value.
    ''' </summary>
    Friend Sub SetEllipsoid(ByVal argName As String)
        m_Ellipsoid = argName

        Select Case argName.ToLower
            Case "clarke_1866" 'Use default
            Case "grs_1980"
            Case Else
                m_Ellipsoid = "grs_1980"
        End Select

        ' The "spheroid" key finds the "SPHEROID" table because a DataSet table lookup ignores
        ' case when only one table matches.
        For Each _R As DataRow In m_DS.Tables("spheroid").Rows
            If _R("name").ToString.ToLower = m_Ellipsoid.ToLower Then
                m_ERow = _R
                Exit For
            End If
        Next _R
    End Sub

    ''' <summary>
    ''' Forward reads Lat and Lng as radians, since it combines them directly with the radian
    ''' parameters; Reverse writes them back in degrees.
    ''' </summary>
    Friend Property Lat As Double
        Get
            Return m_Lat
        End Get
        Set(value As Double)
            m_Lat = value
        End Set
    End Property
    Friend Property Lng As Double
        Get
            Return m_Lng
        End Get
        Set(value As Double)
            m_Lng = value
        End Set
    End Property
    Friend Property Y As Double
        Get
            Return m_Y
        End Get
        Set(value As Double)
            m_Y = value
        End Set
    End Property
    ''' <summary>
    ''' Forward writes X and Y and Reverse reads them: feet from the radius, plus the stored false
    ''' easting and northing.
    ''' </summary>
    Friend Property X As Double
        Get
            Return m_X
        End Get
        Set(value As Double)
            m_X = value
        End Set
    End Property

    Friend ReadOnly Property DS As DataSet
        Get
            Return m_DS
        End Get
    End Property

    ''' <summary>
    ''' Skips the first eight characters and returns the text up to the first comma, minus its
    ''' trailing quote; a file starting PROJCS["Abc",GEOGCS... yields Abc. Any read or range error
    ''' gives an empty string.
    ''' </summary>
    Private Function PRJGetProjectionName() As String
        Try

            Dim _Reader As New System.IO.StreamReader(m_PRJ)
            Dim _T As String = _Reader.ReadToEnd
            _Reader.Close()
            _Reader.Dispose() : _Reader = Nothing

            Dim _Line As String = _T.Substring(8)
            Dim _L() As String = _Line.Split(",")

            Return _L(0).TrimEnd(Chr(34))

        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Finds the first "projection" without regard to case and skips twelve characters (the word, a
    ''' bracket and a quote). It then strips brackets and quotes from the text before the next
    ''' comma, so PROJECTION["Lambert_Conformal_Conic"],PARAMETER... yields Lambert_Conformal_Conic.
    ''' Returns an empty string when the word is absent.
    ''' </summary>
    Private Function PRJGetProjection() As String
        Try

            Dim _Reader As New System.IO.StreamReader(m_PRJ)
            Dim _T As String = _Reader.ReadToEnd
            _Reader.Close()
            _Reader.Dispose() : _Reader = Nothing

            Dim _X As Integer = _T.ToLower.IndexOf("projection")
            If _X < 0 Then Return ""

            Dim _L As String = _T.Substring(_X)
            _L = _L.Substring(12)
            Dim _Ar() As String = _L.Split(",")

            _Ar(0) = _Ar(0).Replace("[", "")
            _Ar(0) = _Ar(0).Replace("]", "")
            _Ar(0) = _Ar(0).Replace(Chr(34), "")

            Return _Ar(0)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Starts at the first "parameter" and splits on closing brackets. For the first chunk that
    ''' begins with "parameter" and contains argP (case-insensitive substring), it returns the
    ''' second comma field. Example: ,PARAMETER["False_Easting",1640416.6667] is trimmed to
    ''' PARAMETER["False_Easting",1640416.6667 and yields 1640416.6667.
    ''' </summary>
    Private Function PRJGetParameter(ByVal argP As String) As String
        Try

            Dim _Reader As New System.IO.StreamReader(m_PRJ)
            Dim _T As String = _Reader.ReadToEnd
            _Reader.Close()
            _Reader.Dispose() : _Reader = Nothing

            Dim _X As Integer = _T.ToLower.IndexOf("parameter")

            ' With no "parameter" in the text, _X is -1, Substring throws, and the Catch returns
            ' an empty string.
            Dim _L As String = _T.Substring(_X)
            Dim _Ar() As String = _L.Split("]")
            Dim _L2 As String
            For Each _L2 In _Ar
                _L2 = _L2.TrimStart(",")

                If _L2.ToLower.StartsWith("parameter") Then
                    If _L2.ToLower.Contains(argP.ToLower) Then
                        Dim _ar2() As String
                        _ar2 = _L2.Split(",")
                        Return _ar2(1)
                    End If
                End If
            Next _L2
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Searches for "unit" only after the first "parameter", so any unit token before the
    ''' parameters is passed over. Six characters skip the word, bracket and quote, so
    ''' UNIT["Foot_US",0.3048006096012192] yields Foot_US.
    ''' </summary>
    Private Function PRJGetUnit() As String
        Try

            Dim _Reader As New System.IO.StreamReader(m_PRJ)
            Dim _T As String = _Reader.ReadToEnd
            _Reader.Close()
            _Reader.Dispose() : _Reader = Nothing

            Dim _X As Integer = _T.ToLower.IndexOf("parameter")
            _T = _T.Substring(_X)
            _X = _T.ToLower.IndexOf("unit")

            Dim _L As String = _T.Substring(_X)
            _L = _L.Substring(6)
            Dim _Ar() As String = _L.Split(",")

            Return _Ar(0).TrimEnd(Chr(34))

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Ten characters skip the word, bracket and quote after the first "spheroid", so
    ''' SPHEROID["GRS_1980",6378137.0,298.257222101] yields GRS_1980.
    ''' </summary>
    Private Function PRJGetSpheroidName() As String
        Try

            Dim _Reader As New System.IO.StreamReader(m_PRJ)
            Dim _T As String = _Reader.ReadToEnd
            _Reader.Close()
            _Reader.Dispose() : _Reader = Nothing

            Dim _X As Integer = _T.ToLower.IndexOf("spheroid")

            Dim _L As String = _T.Substring(_X)
            _L = _L.Substring(10)
            Dim _Ar() As String = _L.Split(",")

            Return _Ar(0).TrimEnd(Chr(34))

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the SPHEROID table of the two supported ellipsoids and an empty Parameters table.
    ''' </summary>
    Public Sub New()
        m_DS = New DataSet
        With m_DS.Tables.Add("SPHEROID")
            .Columns.Add("Name")
            .Columns.Add("RadiusM", GetType(Double))
            .Columns.Add("RadiusF", GetType(Double))
            .Columns.Add("Finv", GetType(Double))
            .Columns.Add("e", GetType(Double))
            .Columns.Add("e2", GetType(Double))

            Dim _f As Double
            Dim _R As DataRow

            _R = .Rows.Add
            _R("name") = "CLARKE_1866"
            _R("radiusm") = 6378206.4
            _R("finv") = 294.9787
            ' Converts the metre radius to US survey feet, with 1 m equal to 39.37/12 ft; for GRS
            ' 1980, 6378137 m gives about 20925604.47 ft.
            _R("radiusf") = _R("radiusm") * 39.37 / 12
            _f = 1 / _R("finv")
            ' First eccentricity from the flattening f = 1/finv is e = sqrt(2f − f²); for GRS
            ' 1980, f ≈ 0.0033528, e² ≈ 0.0066944 and e ≈ 0.081819.
            _R("e") = ((2 * _f) - (_f ^ 2)) ^ 0.5
            _R("e2") = _R("e") ^ 2

            _R = .Rows.Add
            _R("name") = "GRS_1980"
            _R("radiusm") = 6378137.0#
            _R("finv") = 298.257222101
            _R("radiusf") = _R("radiusm") * 39.37 / 12
            _f = 1 / _R("finv")
            _R("e") = ((2 * _f) - (_f ^ 2)) ^ 0.5
            _R("e2") = _R("e") ^ 2

        End With

        ' Each SetParameters call appends a row here, while Forward and Reverse read only row 0.
        With m_DS.Tables.Add("Parameters")
            .Columns.Add("LatF", GetType(Double))
            .Columns.Add("LngF", GetType(Double))
            .Columns.Add("Lat1", GetType(Double))
            .Columns.Add("Lat2", GetType(Double))
            .Columns.Add("EastingF", GetType(Double))
            .Columns.Add("NorthingF", GetType(Double))
            .Columns.Add("Unit", GetType(String))
        End With

    End Sub
    ''' <summary>
    ''' Parses the .prj file at argProjectionFile. Only for a GRS_1980 Lambert_Conformal_Conic
    ''' definition in Foot_US with all six parameters present does it select the ellipsoid, store
    ''' the parameters and return True. m_PrjName is set even when the result is False, and any
    ''' exception yields False.
    ''' </summary>
    Friend Function ReadProjection(ByVal argProjectionFile As String) As Boolean
        Try

            'Projection parameters
            m_PRJ = argProjectionFile

            Dim _Projection As String
            Dim _PrjName As String

            _PrjName = PRJGetProjectionName()
            m_PrjName = _PrjName

            Dim _Spheroid As String
            _Spheroid = PRJGetSpheroidName()

            _Projection = PRJGetProjection()

            m_Valid = False
            ' Both helpers return an empty string rather than Nothing on failure, so ToLower
            ' cannot throw here; And evaluates both sides.
            If _Spheroid.ToLower = "grs_1980" And _Projection.ToLower = "lambert_conformal_conic" Then

                SetEllipsoid(_Spheroid)

                Dim _Valid As Boolean = True
                Dim _LatOF, _LatCM, _Lat1, _Lat2, _FN, _FE As String
                Dim _Unit As String
                ' An empty result means the parameter was not found or the file could not be
                ' parsed, and it marks the definition invalid.
                _LatOF = PRJGetParameter("latitude_of_origin")
                If _LatOF = "" Then _Valid = False
                _LatCM = PRJGetParameter("central_meridian")
                If _LatCM = "" Then _Valid = False
                _Lat1 = PRJGetParameter("standard_parallel_1")
                If _Lat1 = "" Then _Valid = False
                _Lat2 = PRJGetParameter("standard_parallel_2")
                If _Lat2 = "" Then _Valid = False
                _FN = PRJGetParameter("false_northing")
                If _FN = "" Then _Valid = False
                _FE = PRJGetParameter("false_easting")
                If _FE = "" Then _Valid = False

                _Unit = PRJGetUnit()
                Select Case _Unit.ToLower
                    Case "foot_us"
                    Case Else : _Valid = False
                End Select

                m_Valid = _Valid

                If _Valid Then
                    Dim _D2R As Double = Math.PI / 180
                    ' Val turns each text value into a number, giving 0 for non-numeric text.
                    ' Angles go from degrees to radians (e.g. 37.5 × π/180 ≈ 0.6545), while false
                    ' northing and easting pass through in the file's units, northing first as
                    ' SetParameters expects.
                    SetParameters(Val(_LatOF) * _D2R, Val(_LatCM) * _D2R, Val(_Lat1) * _D2R, Val(_Lat2) * _D2R, Val(_FN), Val(_FE), _Unit)
                    Return True
                Else
                    Return False
                End If

            End If

            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies the embedded resource ZalraDor.KY1Z.txt to KY1z.txt in the user application data
    ''' folder once, leaving an existing file untouched. The read loop repeats because Stream.Read
    ''' may return fewer bytes than asked. If the resource is absent, the stream is Nothing and the
    ''' first Length access throws to the caller.
    ''' </summary>
    Private Sub ExtractKY1Z()
        Dim _Path As String = Application.UserAppDataPath & "\KY1z.txt"
        If System.IO.File.Exists(_Path) Then Exit Sub

        Dim _fs As System.IO.FileStream = Nothing
        Dim _asm As System.Reflection.Assembly
        _asm = System.Reflection.Assembly.GetExecutingAssembly()
        Dim _Stream As System.IO.Stream = _asm.GetManifestResourceStream("ZalraDor.KY1Z.txt")
        Try
            Dim _Info() As Byte
            ReDim _Info(_Stream.Length - 1)
            Dim _Base As Integer = 0
            Dim _Sz As Integer = _Stream.Length
            Dim _Read As Integer
            Do While _Sz > 0
                _Read = _Stream.Read(_Info, _Base, _Sz)
                If _Read = 0 Then Exit Do
                _Base = _Base + _Read
                _Sz = _Sz - _Read
            Loop

            _fs = New System.IO.FileStream(_Path, IO.FileMode.Create)
            _fs.Write(_Info, 0, _Info.Length)
        Finally
            If _fs IsNot Nothing Then _fs.Close() : _fs = Nothing
            If _Stream IsNot Nothing Then _Stream.Dispose()
            _Stream = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as ReadProjection, applied to the extracted KY1z.txt; a failed extraction is
    ''' caught and returns False.
    ''' </summary>
    Friend Function ReadKY1Z() As Boolean
        Try
            ExtractKY1Z()

            'Projection parameters
            m_PRJ = Application.UserAppDataPath & "\KY1z.txt"

            Dim _Projection As String
            Dim _PrjName As String

            _PrjName = PRJGetProjectionName()
            m_PrjName = _PrjName

            Dim _Spheroid As String
            _Spheroid = PRJGetSpheroidName()

            _Projection = PRJGetProjection()

            m_Valid = False
            If _Spheroid.ToLower = "grs_1980" And _Projection.ToLower = "lambert_conformal_conic" Then

                SetEllipsoid(_Spheroid)

                Dim _Valid As Boolean = True
                Dim _LatOF, _LatCM, _Lat1, _Lat2, _FN, _FE As String
                Dim _Unit As String
                _LatOF = PRJGetParameter("latitude_of_origin")
                If _LatOF = "" Then _Valid = False
                _LatCM = PRJGetParameter("central_meridian")
                If _LatCM = "" Then _Valid = False
                _Lat1 = PRJGetParameter("standard_parallel_1")
                If _Lat1 = "" Then _Valid = False
                _Lat2 = PRJGetParameter("standard_parallel_2")
                If _Lat2 = "" Then _Valid = False
                _FN = PRJGetParameter("false_northing")
                If _FN = "" Then _Valid = False
                _FE = PRJGetParameter("false_easting")
                If _FE = "" Then _Valid = False

                _Unit = PRJGetUnit()
                Select Case _Unit.ToLower
                    Case "foot_us"
                    Case Else : _Valid = False
                End Select

                m_Valid = _Valid

                If _Valid Then
                    Dim _D2R As Double = Math.PI / 180
                    SetParameters(Val(_LatOF) * _D2R, Val(_LatCM) * _D2R, Val(_Lat1) * _D2R, Val(_Lat2) * _D2R, Val(_FN), Val(_FE), _Unit)
                    Return True
                Else
                    Return False
                End If

            End If

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Angles must be in radians, and NorthingF comes before EastingF in the argument list; table
    ''' and column names match without regard to case.
    ''' </summary>
    Friend Sub SetParameters(ByVal LatF As Double, ByVal LngF As Double, ByVal Lat1 As Double, ByVal Lat2 As Double, ByVal NorthingF As Double, ByVal EastingF As Double, ByVal Unit As String)
        With m_DS.Tables("parameters").Rows.Add
            .Item("latf") = LatF
            .Item("lngf") = LngF
            .Item("lat1") = Lat1
            .Item("lat2") = Lat2
            .Item("eastingf") = EastingF
            .Item("northingf") = NorthingF
            .Item("unit") = Unit
        End With
    End Sub
    ''' <summary>
    ''' Returns m = cos φ / sqrt(1 − e² sin² φ) for a latitude in radians, using m_ERow; at φ = 0 it
    ''' is exactly 1.
    ''' </summary>
    Private Function CalcM(ByVal argLat As Double) As Double
        Dim _M As Double
        _M = Math.Cos(argLat)
        Dim _D As Double
        _D = m_ERow("e2") * (Math.Sin(argLat) ^ 2)
        _D = 1 - _D
        _D = _D ^ 0.5
        _M = _M / _D

        Return Math.Cos(argLat) / (1 - (m_ERow("e2") * (Math.Sin(argLat) ^ 2))) ^ 0.5
    End Function

    ''' <summary>
    ''' Returns t = tan(π/4 − φ/2) / ((1 − e sin φ)/(1 + e sin φ))^(e/2). At φ = 0 both factors are
    ''' 1, so t = 1, and t falls toward 0 as φ nears 90°.
    ''' </summary>
    Private Function CalcT(ByVal argLat As Double) As Double
        Return Math.Tan(Math.PI / 4 - argLat / 2) / ((1 - m_ERow("e") * Math.Sin(argLat)) / (1 + m_ERow("e") * Math.Sin(argLat))) ^ (m_ERow("e") / 2)
    End Function

    ''' <summary>
    ''' Inverse projection: from X and Y it recomputes the cone constants n and F, gets longitude
    ''' from the point's angle about the cone apex and latitude from its distance ρ' to the apex,
    ''' and writes both in degrees.
    ''' </summary>
    Friend Sub Reverse()
        Dim _M1, _M2, _ML As Double
        _M1 = CalcM(m_DS.Tables("parameters").Rows(0)("lat1"))
        _M2 = CalcM(m_DS.Tables("parameters").Rows(0)("lat2"))

        Dim _T1, _T2, _TF As Double
        _T1 = CalcT(m_DS.Tables("parameters").Rows(0)("lat1"))
        _T2 = CalcT(m_DS.Tables("parameters").Rows(0)("lat2"))
        _TF = CalcT(m_DS.Tables("parameters").Rows(0)("latf"))
        _ML = CalcT(m_Lat)

        Dim _N, _F, _RF As Double
        ' n = (ln m1 − ln m2)/(ln t1 − ln t2) needs two different standard parallels, since equal
        ' ones give 0/0.
        _N = (Math.Log(_M1) - Math.Log(_M2)) / (Math.Log(_T1) - Math.Log(_T2))
        _F = _M1 / (_N * (_T1 ^ _N))
        _RF = m_ERow("radiusf")

        Dim _Rhos, _Rho, _Theta As Double
        _Rhos = _RF * _F * (_TF ^ _N)
        _Rho = _RF * _F * (_ML ^ _N)

        ' θ' = atan((X − FE)/(ρF − (Y − FN))), where ρF is the apex distance at the origin
        ' latitude; longitude is θ'/n plus the central meridian.
        _Theta = Math.Atan((m_X - m_DS.Tables("parameters").Rows(0)("eastingf")) / (_Rhos - (m_Y - m_DS.Tables("parameters").Rows(0)("northingf"))))
        m_Lng = (_Theta / _N) + m_DS.Tables("parameters").Rows(0)("lngf")
        m_Lng = (m_Lng * 180) / Math.PI

        Dim _X2 As Double
        _X2 = (m_X - m_DS.Tables("parameters").Rows(0)("eastingf"))
        _X2 = _X2 ^ 2
        Dim _X1 As Double
        _X1 = (_Rhos - (m_Y - m_DS.Tables("parameters").Rows(0)("northingf"))) ^ 2
        _X1 = (_X2 + _X1) ^ 0.5
        ' ρ' takes the sign of n, so ρ'/(aF) stays positive when n and F are both negative.
        If _N < 0 Then
            If _X1 > 0 Then _X1 = -1 * _X1
        End If
        Dim _T As Double
        ' t = (ρ'/(aF))^(1/n) inverts ρ = aF·t^n.
        _T = (_X1 / (_RF * _F)) ^ (1 / _N)

        _Theta = (Math.PI / 2) - (2 * Math.Atan(_T))
        Dim _I As Integer
        ' Five fixed-point passes of φ = π/2 − 2·atan(t·((1 − e sin φ)/(1 + e sin φ))^(e/2)),
        ' seeded with the spherical value; the count is fixed and convergence is not tested.
        For _I = 1 To 5
            _Theta = (Math.PI / 2) - 2 * Math.Atan(_T * ((1 - (m_ERow("e") * Math.Sin(_Theta))) / (1 + (m_ERow("e") * Math.Sin(_Theta)))) ^ (m_ERow("e") / 2))
        Next _I

        m_Lat = _Theta
        m_Lat = (m_Lat * 180) / Math.PI

        Return

    End Sub
    ''' <summary>
    ''' Forward projection: ρ = aF·t^n for the point, ρF for the origin latitude and θ = n(λ − λ0),
    ''' giving X = FE + ρ sin θ and Y = FN + ρF − ρ cos θ with a in US survey feet. At λ = λ0 and φ
    ''' equal to the origin latitude, θ = 0 and ρ = ρF, so X = FE and Y = FN.
    ''' </summary>
    Friend Sub Forward()
        Dim _M1, _M2, _ML As Double
        _M1 = CalcM(m_DS.Tables("parameters").Rows(0)("lat1"))
        _M2 = CalcM(m_DS.Tables("parameters").Rows(0)("lat2"))

        Dim _T1, _T2, _TF, _Tlat As Double
        _T1 = CalcT(m_DS.Tables("parameters").Rows(0)("lat1"))
        _T2 = CalcT(m_DS.Tables("parameters").Rows(0)("lat2"))
        _TF = CalcT(m_DS.Tables("parameters").Rows(0)("latf"))
        _Tlat = CalcT(m_Lat)

        Dim _N, _F, _RF As Double
        _N = (Math.Log(_M1) - Math.Log(_M2)) / (Math.Log(_T1) - Math.Log(_T2))
        _F = _M1 / (_N * (_T1 ^ _N))
        _RF = m_ERow("radiusf")

        Dim _Rhos, _Rho, _Theta As Double
        _Rhos = _RF * _F * (_TF ^ _N)
        _Rho = _RF * _F * (_Tlat ^ _N)

        _Theta = _N * (m_Lng - m_DS.Tables("parameters").Rows(0)("lngf"))
        m_X = m_DS.Tables("parameters").Rows(0)("eastingf") + (_Rho * Math.Sin(_Theta))
        m_Y = m_DS.Tables("parameters").Rows(0)("northingf") + _Rhos - _Rho * Math.Cos(_Theta)

        Return

    End Sub

End Class
