' Keeps the latest GPS reading as strings, along with a short history of recent positions.
' AddtoTracks pushes each new longitude,latitude pair to the front of a five-slot array and drops
' the oldest. GetTracks hands that array out, and ClearTracks empties it. TranslateFixMode turns a
' numeric fix mode into a label and picks its table from IsPFT, so IsPFT should be set before
' translating.
Option Compare Text
Public Class clsCurrentGPS
    Private m_GPSTime As String = ""
    Private m_SystemTime As String = ""
    Private m_SystemDate As String = ""
    Private m_Latitude As String = ""
    Private m_Longitude As String = ""
    ''' <summary>
    ''' The "-1" start value matches no case in TranslateFixMode, so once converted to an integer
    ''' and passed in it reads as Unknown.
    ''' </summary>
    Private m_FixMode As String = "-1"
    Private m_NumSats As String = ""
    Private m_Speed As String = ""
    Private m_Azimuth As String = ""
    Private m_IsConnected As Boolean = False
    Private m_Port As String = ""
    Private m_IsPFT As Boolean = False
    Private m_PFTStatus As String = ""
    ''' <summary>
    ''' Five slots, indexes 0 to 4, with 0 the newest; each slot stays Nothing until it is filled.
    ''' </summary>
    Private m_Tracks(4) As String
    Public Sub AddtoTracks(ByVal argLong As String, ByVal argLat As String)
        ' Any exception is caught and ignored, which leaves the array as far as the shift got.
        Try
            ' For example, "-97.1" and "35.4" are stored as "-97.1,35.4", longitude first.
            Dim ss As String = argLong & "," & argLat
            Dim x As Integer
            ' Walks down from the last slot to 1, copying each slot from the one before it. This
            ' overwrites the oldest entry at index 4 and frees index 0; walking upward would copy
            ' one value into every slot.
            For x = m_Tracks.Length - 1 To 1 Step -1
                If m_Tracks(x) Is Nothing Then
                    m_Tracks(x) = ""
                End If
                m_Tracks(x) = m_Tracks(x - 1)
            Next
            m_Tracks(0) = ss
        Catch ex As Exception

        End Try

    End Sub
    Public Function GetTracks() As String()

        ' Returns the live array rather than a copy. A caller's changes show up in later calls,
        ' while an array taken before ClearTracks keeps the old entries.
        Return m_Tracks

    End Function
    Public Sub ClearTracks()

        ' ReDim without Preserve builds a new five-slot array of Nothing.
        ReDim m_Tracks(4)

    End Sub
    Public Property SystemDate As String
        Get
            Return m_SystemDate
        End Get
        Set(value As String)
            m_SystemDate = value
        End Set
    End Property
    Public Property SystemTime As String
        Get
            Return m_SystemTime
        End Get
        Set(value As String)
            m_SystemTime = value
        End Set
    End Property

    Public Property PFTStatus As String
        Get
            Return m_PFTStatus
        End Get
        Set(value As String)
            m_PFTStatus = value
        End Set
    End Property

    Public Property IsPFT As Boolean
        Get
            Return m_IsPFT
        End Get
        Set(value As Boolean)
            m_IsPFT = value
        End Set
    End Property

    Public Property Port As String
        Get
            Return m_Port
        End Get
        Set(value As String)
            m_Port = value
        End Set
    End Property

    Public Property GPSTime As String
        Get
            Return m_GPSTime
        End Get
        Set(value As String)
            m_GPSTime = value
        End Set
    End Property

    Public Property Latitude As String
        Get
            Return m_Latitude
        End Get
        Set(value As String)
            m_Latitude = value
        End Set
    End Property

    Public Property Longitude As String
        Get
            Return m_Longitude
        End Get
        Set(value As String)
            m_Longitude = value
        End Set
    End Property

    Public Property Speed As String
        Get
            Return m_Speed
        End Get
        Set(value As String)
            m_Speed = value
        End Set
    End Property

    Public Property Azimuth As String
        Get
            Return m_Azimuth
        End Get
        Set(value As String)
            m_Azimuth = value
        End Set
    End Property

    Public Property FixMode As String
        Get
            Return m_FixMode
        End Get
        Set(value As String)
            m_FixMode = value
        End Set
    End Property

    Public Property NumSats As String
        Get
            Return m_NumSats
        End Get
        Set(value As String)
            m_NumSats = value
        End Set
    End Property

    Public Property IsConnected As Boolean
        Get
            Return m_IsConnected
        End Get
        Set(value As Boolean)
            m_IsConnected = value
        End Set
    End Property

    ''' <summary>
    ''' With IsPFT true, 0 to 3 map to the PFT labels; otherwise 0 to 6 map to the standard fix
    ''' labels, and any other value gives Unknown. For example, 2 yields CarrierFloat when IsPFT is
    ''' set and Fix_2d when it is not.
    ''' </summary>
    Public Function TranslateFixMode(ByVal argMode As Integer) As String
        If m_IsPFT = True Then
            Select Case argMode
                Case 0
                    Return "Autonomous"
                Case 1
                    Return "CodeCorrected"
                Case 2
                    Return "CarrierFloat"
                Case 3
                    Return "NonGPS"
                Case Else
                    Return "Unknown"
            End Select
        Else
            'Standard GPS - GGA return this
            Select Case argMode
                Case 0
                    Return "Fix_Unusable"
                Case 1
                    Return "Fix_Invalid"
                Case 2
                    Return "Fix_2d"
                Case 3
                    Return "Fix_3d"
                Case 4
                    Return "Fix_2d_Diff"
                Case 5
                    Return "Fix_3d_Diff"
                Case 6
                    Return "Fix_Estimated"
                Case Else
                    Return "Unknown"
            End Select
        End If

    End Function

End Class
