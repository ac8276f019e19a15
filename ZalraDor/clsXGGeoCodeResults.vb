''' <summary>
''' Geocoding result exposed to COM clients.
''' </summary>
<ComClass(clsXGGeoCodeResults.ClassId, clsXGGeoCodeResults.InterfaceId, clsXGGeoCodeResults.EventsId)> _
Public Class clsXGGeoCodeResults

#Region "COM GUIDs"
    ''' <summary>
    ''' These GUIDs identify the class and its interfaces to registered COM clients, so changing
    ''' them breaks existing bindings.
    ''' </summary>
    Public Const ClassId As String = "CC059E34-DE9A-4899-B534-55F1E2BDCEA3"
    ''' <summary>
    ''' Each of these three strings must be a distinct, well-formed GUID. InterfaceId names the
    ''' interface that the ComClass attribute builds from the public members, so adding, removing or
    ''' reordering public properties changes that interface for clients that are already bound to
    ''' it.
    ''' </summary>
    Public Const InterfaceId As String = "7ADD3605-0240-451A-B4DC-6F7847233DB9"
    ''' <summary>
    ''' EventsId names the event source interface that the ComClass attribute pairs with the class.
    ''' </summary>
    Public Const EventsId As String = "3195BB38-91B4-4A13-904C-AE44CA7FEF6E"
#End Region

    ''' <summary>
    ''' The text fields start as empty strings rather than Nothing, so a COM client that reads one
    ''' before it is assigned receives an empty string.
    ''' </summary>
    Private m_FullStreet As String = ""
    Private m_City As String = ""
    Private m_State As String = ""
    Private m_County As String = ""
    Private m_ZipCode As String = ""
    ''' <summary>
    ''' The coordinates stay at 0 until a result is assigned.
    ''' </summary>
    Private m_X1 As Double = 0
    Private m_Y1 As Double = 0
    Private m_Unit As String = ""
    Private m_FeatureType As String = ""
    Private m_LayerName As String = ""
    Private m_MUIDG As String = ""
    ''' <summary>
    ''' Info and FInfo start as Nothing rather than as empty arrays, so callers must test for
    ''' Nothing before they read a length or an element.
    ''' </summary>
    Private m_Info() As String = Nothing
    Private m_FInfo() As String = Nothing
    Private m_gsPolygon As String = ""
    Private m_gsPolyline As String = ""

    ''' <summary>
    ''' The ComClass attribute needs a public constructor with no parameters so that COM clients can
    ''' create instances.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' gsPolygon and gsPolyline store their text exactly as given, with no parsing or check.
    ''' </summary>
    Public Property gsPolygon() As String
        Get
            Return m_gsPolygon
        End Get
        Set(ByVal value As String)
            m_gsPolygon = value
        End Set
    End Property

    Public Property gsPolyline() As String
        Get
            Return m_gsPolyline
        End Get
        Set(ByVal value As String)
            m_gsPolyline = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored array itself, so changes a caller makes to its elements alter
    ''' this result.
    ''' </summary>
    Public Property Info() As String()
        Get
            Return m_Info
        End Get
        Set(ByVal value As String())
            m_Info = value
        End Set
    End Property

    ''' <summary>
    ''' Like Info, FInfo stores and returns the caller's array reference without copying it.
    ''' </summary>
    Public Property FInfo() As String()
        Get
            Return m_FInfo
        End Get
        Set(ByVal value As String())
            m_FInfo = value
        End Set
    End Property

    Public Property MUIDG() As String
        Get
            Return m_MUIDG
        End Get
        Set(ByVal value As String)
            m_MUIDG = value
        End Set
    End Property

    Public Property LayerName() As String
        Get
            Return m_LayerName
        End Get
        Set(ByVal value As String)
            m_LayerName = value
        End Set
    End Property

    Public Property FeatureType() As String
        Get
            Return m_FeatureType
        End Get
        Set(ByVal value As String)
            m_FeatureType = value
        End Set
    End Property

    Public Property FullStreet() As String
        Get
            Return m_FullStreet
        End Get
        Set(ByVal value As String)
            m_FullStreet = value
        End Set
    End Property

    Public Property City() As String
        Get
            Return m_City
        End Get
        Set(ByVal value As String)
            m_City = value
        End Set
    End Property

    Public Property County() As String
        Get
            Return m_County
        End Get
        Set(ByVal value As String)
            m_County = value
        End Set
    End Property

    Public Property State() As String
        Get
            Return m_State
        End Get
        Set(ByVal value As String)
            m_State = value
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return m_ZipCode
        End Get
        Set(ByVal value As String)
            m_ZipCode = value
        End Set
    End Property

    Public Property Unit() As String
        Get
            Return m_Unit
        End Get
        Set(ByVal value As String)
            m_Unit = value
        End Set
    End Property

    ''' <summary>
    ''' X1 and y1 accept any Double with no range check, so a result that was really set to 0, 0
    ''' cannot be told apart from one that was never assigned.
    ''' </summary>
    Public Property X1() As Double
        Get
            Return m_X1
        End Get
        Set(ByVal value As Double)
            m_X1 = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike X1, this name starts with a lower-case y, and COM clients see it exactly as declared.
    ''' </summary>
    Public Property y1() As Double
        Get
            Return m_Y1
        End Get
        Set(ByVal value As Double)
            m_Y1 = value
        End Set
    End Property
End Class
