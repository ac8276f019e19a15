' Holds one map layer's settings and runtime state: display and label options, query text, zoom
' and feature limits, a GMap overlay, an optional renderer and three relate definitions. Beyond
' plain properties, it keeps two MarkerObj arrays (the marker list and an add/delete list), each
' grown one element per call. It also keeps a per-object loaded-flag array that only does anything
' when IsLarge is True, and a pair of render lists that are cleared together. The constructor sets
' LayerField to an empty string on each of the three relates.
Imports GMap.NET.WindowsForms
Public Class clsLayer
    Private m_AllowID As Boolean = True
    Private m_LayerName As String = ""
    Private m_LayerLevel As Integer = -1
    Private m_LayerType As String = "UNK"
    Private m_LayerSource As String = "UNK"
    Private m_ToolTipField As String = "UNK"
    Private m_LayerColor As String = "RED"
    Private m_LayerWidth As Integer = 1
    Private m_LayerSolid As Boolean = False
    Private m_LayerMarker As String = ""
    Private m_Overlay As GMapOverlay = Nothing
    Private m_LayerFields() As String
    Private m_Connection As String = "GalveRioCloud"
    Private m_GsID As Integer = -1
    Private m_LayerFillColor As String = "TRANSPARENT"
    Private m_ToolTipActive As Boolean = False
    Private m_LayerHighlight As Boolean = False
    Private m_LayerTable As String = ""
    Private m_LayerEdit As Boolean = False
    Private m_LayerUpdate As Boolean = True
    Private m_idxGridSize As Double
    ''' <summary>
    ''' Gates the loaded flags: when False, SetObjLoadedValue ignores writes and GetObjLoadedValue
    ''' always returns False.
    ''' </summary>
    Private m_isLarge As Boolean = False
    Private m_LayerVisible As Boolean = False
    Private m_Image As Image = Nothing
    Private m_LayerSourceType As String = ""
    ''' <summary>
    ''' Sized by SetObjLoadedMax to argMax + 1 flags; Nothing until then.
    ''' </summary>
    Private m_ObjLoaded() As Boolean
    ''' <summary>
    ''' Nothing until the first AddtoMarkerList call, which creates one element; each later call
    ''' adds one more.
    ''' </summary>
    Private m_MarkerList() As MarkerObj = Nothing
    ''' <summary>
    ''' Kept apart from the marker list; ClearAddDelList resets it to Nothing, and AddtoAddDelList
    ''' grows it one element at a time.
    ''' </summary>
    Private m_AddDelList() As MarkerObj = Nothing
    Private m_ImageArray() As Image = Nothing
    Private m_Renderer As clsGoRenderer = Nothing
    ''' <summary>
    ''' Created with the layer and exposed only through a read-only property, so callers work on
    ''' this instance rather than replacing it.
    ''' </summary>
    Private m_Buffer As BufferObj = New BufferObj
    ''' <summary>
    ''' Both render lists are exposed as the live lists, so callers add to them directly;
    ''' ClearRenderList empties both.
    ''' </summary>
    Private m_RenderList As New List(Of RectangleF)
    Private m_RenderObjList As New List(Of Object)
    Private m_LabelOn As Boolean = False
    Private m_LabelLevel As Integer = 14
    Private m_LabelFilterDups As Boolean = False
    Private m_LabelFilterOverlaps As Boolean = False
    Private m_LabelColor As String = "WHITE"
    Private m_LabelAngle As String = "AUTO"
    Private m_LabelField As String = ""
    Private m_DrawVertices As Boolean = False
    Private m_RtDir As String = "OneWayField"
    Private m_RtSQL As String = ""
    Private m_GoRenderValue As String = ""
    Private m_IsReferenceLayer As Boolean = False
    Private m_sWhere As String = ""
    ''' <summary>
    ''' Defaults: at most 500 features, shown between zoom 2 and 23, until a caller changes them.
    ''' </summary>
    Private m_MaxFeatures As Integer = 500
    Private m_MinZoom As Integer = 2
    Private m_MaxZoom As Integer = 23
    Private m_Relate1 As GsRelate
    Private m_Relate2 As GsRelate
    Private m_Relate3 As GsRelate
    Private m_HasMediaSymbol As Boolean = False


    Friend Property Relate3 As GsRelate
        Get
            Return m_Relate3
        End Get
        Set(value As GsRelate)
            m_Relate3 = value
        End Set
    End Property

    Friend Property Relate2 As GsRelate
        Get
            Return m_Relate2
        End Get
        Set(value As GsRelate)
            m_Relate2 = value
        End Set
    End Property

    Friend Property Relate1 As GsRelate
        Get
            Return m_Relate1
        End Get
        Set(value As GsRelate)
            m_Relate1 = value
        End Set
    End Property

    Friend Property MaxFeatures As Integer
        Get
            Return m_MaxFeatures
        End Get
        Set(value As Integer)
            m_MaxFeatures = value
        End Set
    End Property
    Friend Property AllowID As Boolean
        Get
            Return m_AllowID
        End Get
        Set(value As Boolean)
            m_AllowID = value
        End Set
    End Property

    Friend Property MaxZoom As Integer
        Get
            Return m_MaxZoom
        End Get
        Set(value As Integer)
            m_MaxZoom = value
        End Set
    End Property
    Friend Property MinZoom As Integer
        Get
            Return m_MinZoom
        End Get
        Set(value As Integer)
            m_MinZoom = value
        End Set
    End Property
    Friend Property sWhere As String
        Get
            Return m_sWhere
        End Get
        Set(value As String)
            m_sWhere = value
        End Set
    End Property
    Friend Property Connection As String
        Get
            Return m_Connection
        End Get
        Set(value As String)
            m_Connection = value
        End Set
    End Property

    Friend Property GsID As Integer
        Get
            Return m_GsID
        End Get
        Set(value As Integer)
            m_GsID = value
        End Set
    End Property


    Friend Property IsReferenceLayer As Boolean
        Get
            Return m_IsReferenceLayer
        End Get
        Set(value As Boolean)
            m_IsReferenceLayer = value
        End Set
    End Property

    Friend Property GoRenderer As clsGoRenderer
        Get
            Return m_Renderer
        End Get
        Set(value As clsGoRenderer)
            m_Renderer = value
        End Set
    End Property

    Friend Property GoRenderValue As String
        Get
            Return m_GoRenderValue
        End Get
        Set(value As String)
            m_GoRenderValue = value
        End Set
    End Property


    Friend Property HasMediaSymbol As Boolean
        Get
            Return m_HasMediaSymbol
        End Get
        Set(value As Boolean)
            m_HasMediaSymbol = value
        End Set
    End Property

    Friend Property RtSQL As String
        Get
            Return m_RtSQL
        End Get
        Set(value As String)
            m_RtSQL = value
        End Set
    End Property
    Friend Property RtDir As String
        Get
            Return m_RtDir
        End Get
        Set(value As String)
            m_RtDir = value
        End Set
    End Property

    Friend Property DrawVertices As Boolean
        Get
            Return m_DrawVertices
        End Get
        Set(value As Boolean)
            m_DrawVertices = value
        End Set
    End Property
    Friend Property LabelField As String
        Get
            Return m_LabelField
        End Get
        Set(value As String)
            m_LabelField = value
        End Set
    End Property
    Friend Property LabelAngle As String
        Get
            Return m_LabelAngle
        End Get
        Set(value As String)
            m_LabelAngle = value
        End Set
    End Property
    Friend Property LabelColor As String
        Get
            Return m_LabelColor
        End Get
        Set(value As String)
            m_LabelColor = value
        End Set
    End Property
    Friend Property LabelFilterOverlaps As Boolean
        Get
            Return m_LabelFilterOverlaps
        End Get
        Set(value As Boolean)
            m_LabelFilterOverlaps = value
        End Set
    End Property
    Friend Property LabelFilterDups As Boolean
        Get
            Return m_LabelFilterDups
        End Get
        Set(value As Boolean)
            m_LabelFilterDups = value
        End Set
    End Property

    Friend Property LabelLevel As Integer
        Get
            Return m_LabelLevel
        End Get
        Set(value As Integer)
            m_LabelLevel = value
        End Set
    End Property
    Friend Property LabelOn As Boolean
        Get
            Return m_LabelOn
        End Get
        Set(value As Boolean)
            m_LabelOn = value
        End Set
    End Property
    Friend ReadOnly Property Buffer() As BufferObj
        Get
            Return m_Buffer
        End Get
    End Property
    Friend Property LayerUpdate As Boolean
        Get
            Return m_LayerUpdate
        End Get
        Set(value As Boolean)
            m_LayerUpdate = value
        End Set
    End Property
    ''' <summary>
    ''' Empties the rectangles and the objects in one call, so neither keeps entries from an earlier
    ''' pass.
    ''' </summary>
    Friend Sub ClearRenderList()
        m_RenderList.Clear()
        m_RenderObjList.Clear()
    End Sub
    Friend ReadOnly Property RenderObjList As List(Of Object)
        Get
            Return m_RenderObjList
        End Get
    End Property

    Friend ReadOnly Property RenderList() As List(Of RectangleF)
        Get
            Return m_RenderList
        End Get
    End Property

    Friend Sub LoadImageArray(argType As String)
        Try

        Catch ex As Exception

        End Try
    End Sub
    Friend Function GetImageArray() As Image()
        Return m_ImageArray
    End Function


    ''' <summary>
    ''' After this, AddDelList returns Nothing until the next AddtoAddDelList call starts a new
    ''' one-element array.
    ''' </summary>
    Friend Sub ClearAddDelList()
        m_AddDelList = Nothing

    End Sub
    Friend ReadOnly Property AddDelList() As MarkerObj()
        Get
            Return m_AddDelList
        End Get
    End Property

    ''' <summary>
    ''' Grows the array by one slot with ReDim Preserve and places the new marker at the end: with 3
    ''' entries, cnt is 3, the array becomes indices 0 to 3, and the new object goes at index 3. It
    ''' returns the new MarkerObj so the caller can set more fields. Duplicate MuidG values are not
    ''' checked.
    ''' </summary>
    Friend Function AddtoAddDelList(argMuidg As String, argActive As Boolean) As MarkerObj

        Dim cnt As Integer = 0
        If m_AddDelList Is Nothing Then
            ReDim m_AddDelList(0)
        Else
            cnt = m_AddDelList.Length
            ReDim Preserve m_AddDelList(cnt)
        End If
        Dim mo As New MarkerObj
        mo.MuidG = argMuidg
        mo.Active = argActive
        m_AddDelList(cnt) = mo
        Return mo
    End Function
    ''' <summary>
    ''' Grows the array the same way as AddtoAddDelList; each new marker starts Active, with
    ''' ImageIndex -1 when no index is given.
    ''' </summary>
    Friend Sub AddtoMarkerList(argMuidg As String, Optional argImageIndex As Integer = -1)
        Dim cnt As Integer = 0
        If m_MarkerList Is Nothing Then
            ReDim m_MarkerList(0)
        Else
            cnt = m_MarkerList.Length
            ReDim Preserve m_MarkerList(cnt)
        End If
        Dim mo As New MarkerObj
        mo.MuidG = argMuidg
        mo.Active = True
        mo.ImageIndex = argImageIndex
        m_MarkerList(cnt) = mo
    End Sub

    Friend ReadOnly Property MarkerList() As MarkerObj()
        Get
            Return m_MarkerList
        End Get
    End Property
    ''' <summary>
    ''' Does a linear search for the first marker whose MuidG matches, ignoring case. It returns
    ''' Nothing on no match. A Nothing list or a Nothing MuidG throws inside the Try, which also
    ''' returns Nothing, so the search stops at that point.
    ''' </summary>
    Friend Function GetMarkerObjbyMUIDG(argMuidG As String) As MarkerObj
        Try
            For Each mo As MarkerObj In m_MarkerList
                If mo.MuidG.ToUpper = argMuidG.ToUpper Then Return mo
            Next
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Changes only the first marker with a matching MuidG, ignoring case. There is no Try here, so
    ''' calling it before any AddtoMarkerList throws on the Nothing array.
    ''' </summary>
    Friend Sub SetMarkerObjActive(argMuidg As String, argActive As Boolean)
        For Each mo As MarkerObj In m_MarkerList
            If mo.MuidG.ToUpper = argMuidg.ToUpper Then
                mo.Active = argActive
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' ReDim without Preserve discards all earlier flags; argMax 99 gives indices 0 to 99, all
    ''' False.
    ''' </summary>
    Friend Sub SetObjLoadedMax(argMax As Integer)
        ReDim m_ObjLoaded(argMax)
    End Sub
    ''' <summary>
    ''' Does nothing unless IsLarge is True, the array has been sized and argIndex is below its
    ''' length; a negative index is not checked.
    ''' </summary>
    Friend Sub SetObjLoadedValue(argIndex As Integer, argValue As Boolean)
        If m_isLarge = False Then Exit Sub

        If Not m_ObjLoaded Is Nothing Then
            If argIndex < m_ObjLoaded.Length Then
                m_ObjLoaded(argIndex) = argValue
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the highest valid index, or 0 when the array was never sized, the same result as a
    ''' one-element array.
    ''' </summary>
    Friend Function GetObjLoadedMax() As Integer
        If m_ObjLoaded Is Nothing Then
            Return 0
        Else
            Return m_ObjLoaded.Length - 1
        End If

    End Function
    ''' <summary>
    ''' When IsLarge is True, reading Length on an unsized array throws, so SetObjLoadedMax must run
    ''' first on large layers. An index past the end returns False, and layers that are not large
    ''' always return False.
    ''' </summary>
    Friend Function GetObjLoadedValue(argIndex As Integer) As Boolean
        If m_isLarge Then
            If argIndex > m_ObjLoaded.Length - 1 Then
                Return False
            End If
            Return m_ObjLoaded(argIndex)
        Else
            Return False
        End If

    End Function
    Friend Property LayerSourceType As String
        Get
            Return m_LayerSourceType
        End Get
        Set(value As String)
            m_LayerSourceType = value
        End Set
    End Property

    Friend Property Image As Image
        Get
            Return m_Image
        End Get
        Set(value As Image)
            m_Image = value
        End Set
    End Property

    Friend Property LayerVisible As Boolean
        Get
            Return m_LayerVisible
        End Get
        Set(value As Boolean)
            m_LayerVisible = value
        End Set
    End Property
    Friend Property IsLarge As Boolean
        Get
            Return m_isLarge
        End Get
        Set(value As Boolean)
            m_isLarge = value
        End Set
    End Property
    Friend Property idxGridSize As Double
        Get
            Return m_idxGridSize
        End Get
        Set(value As Double)
            m_idxGridSize = value
        End Set
    End Property
    Friend Property LayerEdit As Boolean
        Get
            Return m_LayerEdit
        End Get
        Set(value As Boolean)
            m_LayerEdit = value
        End Set
    End Property
    Friend Property LayerTable As String
        Get
            Return m_LayerTable
        End Get
        Set(value As String)
            m_LayerTable = value
        End Set
    End Property

    Friend Property LayerHighlight As Boolean
        Get
            Return m_LayerHighlight
        End Get
        Set(value As Boolean)
            m_LayerHighlight = value
        End Set
    End Property
    Friend Property ToolTipActive As Boolean
        Get
            Return m_ToolTipActive
        End Get
        Set(value As Boolean)
            m_ToolTipActive = value
        End Set
    End Property
    Friend Property LayerSolid As Boolean
        Get
            Return m_LayerSolid
        End Get
        Set(value As Boolean)
            m_LayerSolid = value
        End Set
    End Property

    Friend Property LayerFields() As String()
        Get
            Return m_LayerFields
        End Get
        Set(value As String())
            m_LayerFields = value
        End Set
    End Property
    Friend Property Overlay As GMapOverlay
        Get
            Return m_Overlay
        End Get
        Set(value As GMapOverlay)
            m_Overlay = value
        End Set
    End Property
    Friend Property LayerMarker As String
        Get
            Return m_LayerMarker
        End Get
        Set(value As String)
            m_LayerMarker = value
        End Set
    End Property
    Friend Property LayerFillColor As String
        Get
            Return m_LayerFillColor
        End Get
        Set(value As String)
            m_LayerFillColor = value
        End Set
    End Property
    Friend Property LayerColor As String
        Get
            Return m_LayerColor
        End Get
        Set(value As String)
            m_LayerColor = value
        End Set
    End Property

    Friend Property ToolTipField As String
        Get
            Return m_ToolTipField
        End Get
        Set(value As String)
            m_ToolTipField = value
        End Set
    End Property
    Friend Property LayerName As String
        Get
            Return m_LayerName
        End Get
        Set(value As String)
            m_LayerName = value
        End Set
    End Property
    Friend Property LayerType As String
        Get
            Return m_LayerType
        End Get
        Set(value As String)
            m_LayerType = value
        End Set
    End Property
    Friend Property LayerWidth As Integer
        Get
            Return m_LayerWidth
        End Get
        Set(value As Integer)
            m_LayerWidth = value
        End Set
    End Property
    Friend Property LayerLevel As Integer
        Get
            Return m_LayerLevel
        End Get
        Set(value As Integer)
            m_LayerLevel = value
        End Set
    End Property

    Friend Property LayerSource As String
        Get
            Return m_LayerSource
        End Get
        Set(value As String)
            m_LayerSource = value
        End Set
    End Property

    ''' <summary>
    ''' Sets LayerField to an empty string on all three relates, so each starts with LayerField ""
    ''' rather than Nothing.
    ''' </summary>
    Public Sub New()
        m_Relate1.LayerField = ""
        m_Relate2.LayerField = ""
        m_Relate3.LayerField = ""

    End Sub
End Class
