' Holds in memory the location details for one link: coordinates, address parts, source tags, an
' optional data set and the current GPS reading. Each field is a plain backing store for its
' property. ResetLinkObject returns all of them except the GPS reference to their starting values,
' so one instance can be reused for the next link.
Option Compare Text
Friend Class LinkObject

    Private m_Latitude As Double = 0
    Private m_Longitude As Double = 0
    Private m_MuidG As String = ""
    Private m_LinkSource As String = ""
    ''' <summary>
    ''' The setter stores a reference to the caller's GPS object, so later changes to that object
    ''' show through here.
    ''' </summary>
    Private m_CurrentGPS As clsCurrentGPS = Nothing
    Private m_Ds As DataSet = Nothing
    Private m_Address As String = ""
    Private m_State As String = ""
    Private m_City As String = ""
    Private m_Source As String = ""
    Private m_Country As String = ""
    Friend Property Country As String
        Get
            Return m_Country
        End Get
        Set(value As String)
            m_Country = value
        End Set
    End Property
    Friend Property Address As String
        Get
            Return m_Address
        End Get
        Set(value As String)
            m_Address = value
        End Set
    End Property
    Friend Property City As String
        Get
            Return m_City
        End Get
        Set(value As String)
            m_City = value
        End Set
    End Property
    Friend Property State As String
        Get
            Return m_State
        End Get
        Set(value As String)
            m_State = value
        End Set
    End Property
    Friend Property Source As String
        Get
            Return m_Source
        End Get
        Set(value As String)
            m_Source = value
        End Set
    End Property
    Friend Property DS As DataSet
        Get
            Return m_Ds
        End Get
        Set(value As DataSet)
            m_Ds = value
        End Set
    End Property
    Friend Property CurrentGPS As clsCurrentGPS
        Get
            Return m_CurrentGPS
        End Get
        Set(value As clsCurrentGPS)
            m_CurrentGPS = value
        End Set
    End Property
    ''' <summary>
    ''' Sets coordinates to 0, strings to empty and DS to Nothing, but leaves CurrentGPS in place,
    ''' so a reused object keeps the same GPS reading across links.
    ''' </summary>
    Friend Sub ResetLinkObject()
        m_Latitude = 0
        m_Longitude = 0
        m_MuidG = ""
        m_LinkSource = ""

        m_Address = ""
        m_City = ""
        m_Source = ""
        m_State = ""
        m_Country = ""
        m_Ds = Nothing
    End Sub
    Friend Property LinkSource As String
        Get
            Return m_LinkSource
        End Get
        Set(value As String)
            m_LinkSource = value
        End Set
    End Property
    Friend Property MUIDG As String
        Get
            Return m_MuidG
        End Get
        Set(value As String)
            m_MuidG = value
        End Set
    End Property
    ''' <summary>
    ''' Latitude and Longitude are Doubles here, while clsCurrentGPS and the table entities keep
    ''' coordinates as strings, so callers must convert between them.
    ''' </summary>
    Friend Property Latitude As Double
        Get
            Return m_Latitude
        End Get
        Set(value As Double)
            m_Latitude = value
        End Set
    End Property
    Friend Property Longitude As Double
        Get
            Return m_Longitude
        End Get
        Set(value As Double)
            m_Longitude = value
        End Set
    End Property
End Class
