''' <summary>
''' Holds buffer settings as plain mutable state: two flags and two widths, each exposed through a
''' Friend property that stores and returns its field with no checks or side effects, so callers in
''' the same assembly handle validation and ordering.
''' </summary>
Class BufferObj

    Private m_BufferOn As Boolean = False
    Private m_BufferWidth As Double = 0
    Private m_BufferWidth2 As Double = 0
    Private m_BufferName As String = ""
    Private m_BufferActive As Boolean = False

    Friend Property BufferActive As Boolean
        Get
            Return m_BufferActive
        End Get
        Set(ByVal value As Boolean)
            m_BufferActive = value
        End Set
    End Property

    Friend Property BufferOn As Boolean
        Get
            Return m_BufferOn
        End Get
        Set(ByVal value As Boolean)
            m_BufferOn = value
        End Set
    End Property

    Friend Property BufferWidth2 As Double
        Get
            Return m_BufferWidth2
        End Get
        Set(ByVal value As Double)
            m_BufferWidth2 = value
        End Set
    End Property

    ''' <summary>
    ''' Any Double is accepted here, including zero, negative or NaN, because the setter copies the
    ''' value straight into the field.
    ''' </summary>
    Friend Property BufferWidth As Double
        Get
            Return m_BufferWidth
        End Get
        Set(ByVal value As Double)
            m_BufferWidth = value
        End Set
    End Property

End Class
