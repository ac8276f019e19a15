''' <summary>
''' COM-visible class that carries one X/Y coordinate pair through its X and Y properties. The three
''' GUID constants give COM fixed class, interface and events identities, and the parameterless
''' constructor lets COM clients create instances.
''' </summary>
<ComClass(clsXGGeoCodeXY.ClassId, clsXGGeoCodeXY.InterfaceId, clsXGGeoCodeXY.EventsId)> _
Public Class clsXGGeoCodeXY

#Region "COM GUIDs"
    Public Const ClassId As String = "0D86FF11-58AE-4031-B961-80B6AE24D548"
    Public Const InterfaceId As String = "708D76B3-0115-44E2-BDE2-61B921ACE4AA"
    Public Const EventsId As String = "24BBD79E-85FD-489F-B668-48CC2C0E1883"
#End Region

    Private m_X As Double
    Private m_Y As Double
    Private m_FID As Integer
    Private m_Side As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Property X() As Double
        Get
            Return m_X
        End Get
        Set(ByVal value As Double)
            m_X = value
        End Set
    End Property

    Public Property Y() As Double
        Get
            Return m_Y
        End Get
        Set(ByVal value As Double)
            m_Y = value
        End Set
    End Property
End Class
