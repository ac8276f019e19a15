''' <summary>
''' Keeps one point's state: a string identifier, latitude and longitude, a location string, an
''' image index and several flags. Every Friend property reads or writes its backing field directly
''' with no checks or side effects, so setting UpdateSymbol or Active changes nothing else by itself
''' and other code must read them.
''' </summary>
Class MarkerObj

    Private m_MuidG As String = ""
    Private m_Active As Boolean = False
    Private m_Lat As Double = 0
    Private m_Lng As Double = 0
    Private m_Loc As String = ""
    Private m_Exists As Boolean = False

    ''' <summary>
    ''' Starts at -1, outside any zero-based index range, so a new marker refers to no valid
    ''' position until a caller assigns one.
    ''' </summary>
    Private m_ImageIndex As Integer = -1
    Private m_UpdateSymbol As Boolean = False

    Friend Property ImageIndex As Integer
        Get
            Return m_ImageIndex
        End Get
        Set(ByVal value As Integer)
            m_ImageIndex = value
        End Set
    End Property

    Friend Property UpdateSymbol As Boolean
        Get
            Return m_UpdateSymbol
        End Get
        Set(ByVal value As Boolean)
            m_UpdateSymbol = value
        End Set
    End Property

    Friend Property Exists() As Boolean
        Get
            Return m_Exists
        End Get
        Set(value As Boolean)
            m_Exists = value
        End Set
    End Property

    Friend Property Lng() As Double
        Get
            Return m_Lng
        End Get
        Set(value As Double)
            m_Lng = value
        End Set
    End Property

    ''' <summary>
    ''' Lat and Lng are stored unchecked, so out-of-range coordinates are kept exactly as given.
    ''' </summary>
    Friend Property Lat() As Double
        Get
            Return m_Lat
        End Get
        Set(value As Double)
            m_Lat = value
        End Set
    End Property

    Friend Property Loc() As String
        Get
            Return m_Loc
        End Get
        Set(value As String)
            m_Loc = value
        End Set
    End Property

    Friend Property MuidG As String
        Get
            Return m_MuidG
        End Get
        Set(value As String)
            m_MuidG = value
        End Set
    End Property


    Friend Property Active As Boolean
        Get
            Return m_Active
        End Get
        Set(value As Boolean)
            m_Active = value
        End Set
    End Property

End Class
