' Defines three Azure table entities whose keys chain together. An account row is keyed by WebID
' (partition) and GoUID (row). A project row is keyed by that GoUID (partition) and a project ID
' (row), and a share row is keyed by that project ID (partition) and a share ID (row). Each class
' keeps its own two key identifiers only in the inherited PartitionKey and RowKey and hands them
' back through Friend functions. Beyond that key mapping, the members are plain backing-field
' properties; only the project's CurrentPermissions does work, through a shared delegate that has
' to be assigned before its first read.
Imports Microsoft.WindowsAzure
Imports Microsoft.WindowsAzure.StorageClient
' Built into DeedRunner10 (001), whose sign-in and update check share these classes with JaldeLix.
Namespace Global.JaldeLix.GalveRio
''' <summary>
''' One row per account: accounts with the same WebID share a partition, and the row key GoUID is
''' the value GoProjectEntity takes as its own partition key.
''' </summary>
Public Class GoContainerEntity
    Inherits TableServiceEntity

    ''' <summary>
    ''' Writes the keys directly, for example New("w1", "g7") gives PartitionKey "w1" and RowKey
    ''' "g7", which WebID() and GoUID() later return unchanged; no argument is validated, so an
    ''' empty or Nothing key reaches the table service as given.
    ''' </summary>
    Public Sub New(WebID As String, GoUID As String)
        Me.PartitionKey = WebID
        Me.RowKey = GoUID
    End Sub

    ''' <summary>
    ''' Parameterless constructor for the storage client to build entities read from the table; keys
    ''' and columns are then filled from the stored row, and anything not filled keeps its
    ''' initializer (GoPlan "Free", flags False, storage 0).
    ''' </summary>
    Public Sub New()
    End Sub

    Public Property LastName() As String
        Get
            Return m_LastName
        End Get
        Set(value As String)
            m_LastName = value
        End Set
    End Property
    Private m_LastName As String
    Public Property FirstName() As String
        Get
            Return m_FirstName
        End Get
        Set(value As String)
            m_FirstName = value
        End Set
    End Property
    Private m_FirstName As String
    ''' <summary>
    ''' IsExpired and IsOutofSpace are Friend rather than Public, so the data services serializer,
    ''' which maps public properties, does not write them, and a reloaded account starts both at
    ''' False.
    ''' </summary>
    Friend Property IsExpired As Boolean
        Get
            Return m_IsExpired
        End Get
        Set(value As Boolean)
            m_IsExpired = value
        End Set
    End Property
    Private m_IsExpired As Boolean = False
    Friend Property IsOutofSpace As Boolean
        Get
            Return m_IsOutofSpace
        End Get
        Set(value As Boolean)
            m_IsOutofSpace = value
        End Set
    End Property
    Private m_IsOutofSpace As Boolean = False
    Public Property Connections As Integer
        Get
            Return m_Connections
        End Get
        Set(value As Integer)
            m_Connections = value
        End Set
    End Property
    Private m_Connections As Integer
    ''' <summary>
    ''' Storage and UsedStorage are Doubles that start at 0, so a new account reads as zero capacity
    ''' and zero use until set; FullStorageDate is held as a String while the other timestamps here
    ''' are Date.
    ''' </summary>
    Public Property Storage As Double
        Get
            Return m_Storage
        End Get
        Set(value As Double)
            m_Storage = value
        End Set
    End Property
    Private m_Storage As Double = 0
    Public Property FullStorageDate As String
        Get
            Return m_FullStorageDate
        End Get
        Set(value As String)
            m_FullStorageDate = value
        End Set
    End Property
    Private m_FullStorageDate As String
    Public Property UsedStorage As Double
        Get
            Return m_UsedStorage
        End Get
        Set(value As Double)
            m_UsedStorage = value
        End Set
    End Property
    Private m_UsedStorage As Double = 0
    ''' <summary>
    ''' A Date property with no initializer, if never assigned, holds the Date default of January 1
    ''' of year 1 because Date is a value type.
    ''' </summary>
    Public Property UsedStorageDate As Date
        Get
            Return m_UsedStorageDate
        End Get
        Set(value As Date)
            m_UsedStorageDate = value
        End Set
    End Property
    Private m_UsedStorageDate As Date
    ''' <summary>
    ''' ActiveConnections and ActiveConnectionsDate, like UsedStorage and UsedStorageDate, are
    ''' separate properties; nothing in this class updates the date when the count changes.
    ''' </summary>
    Public Property ActiveConnections As Integer
        Get
            Return m_ActiveConnections
        End Get
        Set(value As Integer)
            m_ActiveConnections = value
        End Set
    End Property
    Private m_ActiveConnections As Integer
    Public Property ActiveConnectionsDate As Date
        Get
            Return m_ActiveConnectionsDate
        End Get
        Set(value As Date)
            m_ActiveConnectionsDate = value
        End Set
    End Property
    Private m_ActiveConnectionsDate As Date
    Public Property Description As String
        Get
            Return m_Description
        End Get
        Set(value As String)
            m_Description = value
        End Set
    End Property
    Private m_Description As String
    Public Property MapSyncType As String
        Get
            Return m_MapSyncType
        End Get
        Set(value As String)
            m_MapSyncType = value
        End Set
    End Property
    Private m_MapSyncType As String
    Public Property GoEmail As String
        Get
            Return m_GoEmail
        End Get
        Set(value As String)
            m_GoEmail = value
        End Set
    End Property
    Private m_GoEmail As String
    Public Property Password As String
        Get
            Return m_Password
        End Get
        Set(value As String)
            m_Password = value
        End Set
    End Property
    Private m_Password As String
    ''' <summary>
    ''' IsActive is an Integer, not a Boolean, so values other than 0 and 1 can be held; this class
    ''' gives no meaning to particular numbers.
    ''' </summary>
    Public Property IsActive As Integer
        Get
            Return m_IsActive
        End Get
        Set(value As Integer)
            m_IsActive = value
        End Set
    End Property
    Private m_IsActive As Integer
    Public Property Expires As Date
        Get
            Return m_Expires
        End Get
        Set(value As Date)
            m_Expires = value
        End Set
    End Property
    Private m_Expires As Date
    ''' <summary>
    ''' GoUID and WebID are functions rather than properties, so the serializer cannot map them as
    ''' extra columns; they only reread RowKey and PartitionKey as set by the two-argument
    ''' constructor or by loading.
    ''' </summary>
    Friend Function GoUID() As String
        Return Me.RowKey
    End Function
    Friend Function WebID() As String
        Return Me.PartitionKey
    End Function
    ''' <summary>
    ''' An account built by either constructor reports plan "Free" until a caller or a stored GoPlan
    ''' value replaces it, so a loaded row without that column keeps "Free".
    ''' </summary>
    Public Property GoPlan As String
        Get
            Return m_GoPlan
        End Get
        Set(value As String)
            m_GoPlan = value
        End Set
    End Property
    'Has to be initialized
    Private m_GoPlan As String = "Free"
    Public Property Settings As String
        Get
            Return m_Settings
        End Get
        Set(value As String)
            m_Settings = value
        End Set
    End Property
    Private m_Settings As String
    Public Property Created As Date
        Get
            Return m_Created
        End Get
        Set(value As Date)
            m_Created = value
        End Set
    End Property
    Private m_Created As Date
    Public Property SecurePassword As String
        Get
            Return m_SecurePassword
        End Get
        Set(value As String)
            m_SecurePassword = value
        End Set
    End Property
    Private m_SecurePassword As String
    Public Property Salt As String
        Get
            Return m_Salt
        End Get
        Set(value As String)
            m_Salt = value
        End Set
    End Property
    Private m_Salt As String
    Public Property Identifier As String
        Get
            Return m_Identifier
        End Get
        Set(value As String)
            m_Identifier = value
        End Set
    End Property
    Private m_Identifier As String
    Public Property Claims As String
        Get
            Return m_Claims
        End Get
        Set(value As String)
            m_Claims = value
        End Set
    End Property
    Private m_Claims As String
    ''' <summary>
    ''' ViewCnt, ViewLimit, TotalViews and LastView are independent integers; nothing in this class
    ''' compares the count with the limit or caps it.
    ''' </summary>
    Public Property ViewCnt As Integer
        Get
            Return m_ViewCnt
        End Get
        Set(value As Integer)
            m_ViewCnt = value
        End Set
    End Property
    Private m_ViewCnt As Integer
    Public Property ViewLimit As Integer
        Get
            Return m_ViewLimit
        End Get
        Set(value As Integer)
            m_ViewLimit = value
        End Set
    End Property
    Private m_ViewLimit As Integer
    Public Property TotalViews As Integer
        Get
            Return m_TotalViews
        End Get
        Set(value As Integer)
            m_TotalViews = value
        End Set
    End Property
    Private m_TotalViews As Integer
    Public Property LastView As Integer
        Get
            Return m_LastView
        End Get
        Set(value As Integer)
            m_LastView = value
        End Set
    End Property
    Private m_LastView As Integer
    ''' <summary>
    ''' DeedRunnerCnt and DeedRunnerList are set separately, and this class does not keep the count
    ''' in step with the list text.
    ''' </summary>
    Public Property DeedRunnerCnt As Integer
        Get
            Return m_DeedRunnerCnt
        End Get
        Set(value As Integer)
            m_DeedRunnerCnt = value
        End Set
    End Property
    Private m_DeedRunnerCnt As Integer
    Public Property DeedRunnerList As String
        Get
            Return m_DeedRunnerList
        End Get
        Set(value As String)
            m_DeedRunnerList = value
        End Set
    End Property
    Private m_DeedRunnerList As String
    Public Property User3d1 As String
        Get
            Return m_User3d1
        End Get
        Set(value As String)
            m_User3d1 = value
        End Set
    End Property
    Private m_User3d1 As String
    Public Property User3d2 As String
        Get
            Return m_User3d2
        End Get
        Set(value As String)
            m_User3d2 = value
        End Set
    End Property
    Private m_User3d2 As String
    ''' <summary>
    ''' The account's dashboard type, such as "ma" or "ma2".
    ''' </summary>
    Public Property IxtaVikType As String
        Get
            Return m_IxtaVikType
        End Get
        Set(value As String)
            m_IxtaVikType = value
        End Set
    End Property
    Private m_IxtaVikType As String
End Class

''' <summary>
''' One row per share of a project: every share of one project sits in the partition named by that
''' project ID, and the row key is the share ID.
''' </summary>
Public Class GoProjectShare
    Inherits TableServiceEntity

    ''' <summary>
    ''' For example New("p3", "s1") gives a share whose GoProjectID() is "p3" and ShareID() is "s1";
    ''' the WebID and GoUID properties are ordinary columns, separate from these keys.
    ''' </summary>
    Public Sub New(GoProjectID As String, ShareID As String)
        Me.PartitionKey = GoProjectID
        Me.RowKey = ShareID
    End Sub

    Public Sub New()
    End Sub
    ''' <summary>
    ''' GoProjectEntity.GoProjectID() likewise returns that project's RowKey, so that value is the
    ''' partition to use when building or querying shares of the project.
    ''' </summary>
    Friend Function ShareID() As String
        Return Me.RowKey
    End Function
    Friend Function GoProjectID() As String
        Return Me.PartitionKey
    End Function

    Public Property WebID As String
        Get
            Return m_WebID
        End Get
        Set(value As String)
            m_WebID = value
        End Set
    End Property
    Private m_WebID As String

    Public Property GoUID As String
        Get
            Return m_GoUID
        End Get
        Set(value As String)
            m_GoUID = value
        End Set
    End Property
    Private m_GoUID As String

    Public Property ShareStatus() As Integer
        Get
            Return m_ShareStatus
        End Get
        Set(value As Integer)
            m_ShareStatus = value
        End Set
    End Property
    Private m_ShareStatus As Integer = -2 'This is an invalid ShareStatus
    Public Property Email() As String
        Get
            Return m_Email
        End Get
        Set(value As String)
            m_Email = value
        End Set
    End Property
    Private m_Email As String

    Public Property LinkedProject As String
        Get
            Return m_LinkedProject
        End Get
        Set(value As String)
            m_LinkedProject = value
        End Set
    End Property
    Private m_LinkedProject As String

    Public Property LinkedGOUID As String
        Get
            Return m_LinkedGOUID
        End Get
        Set(value As String)
            m_LinkedGOUID = value
        End Set
    End Property
    Private m_LinkedGOUID As String

    Public Property LinkedWebID As String
        Get
            Return m_LinkedWebID
        End Get
        Set(value As String)
            m_LinkedWebID = value
        End Set
    End Property
    Private m_LinkedWebID As String

    Public Property Description As String
        Get
            Return m_Description
        End Get
        Set(value As String)
            m_Description = value
        End Set
    End Property
    Private m_Description As String
End Class


''' <summary>
''' One row per project: projects are partitioned by the owning GoUID, which is a
''' GoContainerEntity's RowKey, and keyed by the project ID.
''' </summary>
Public Class GoProjectEntity
    Inherits TableServiceEntity

    ''' <summary>
    ''' For example New("g7", "p3") places project "p3" in partition "g7", after which GoUID()
    ''' returns "g7" and GoProjectID() returns "p3".
    ''' </summary>
    Public Sub New(GoUID As String, ProjectID As String)
        Me.PartitionKey = GoUID
        Me.RowKey = ProjectID
    End Sub

    Public Sub New()
    End Sub

    Public Property Description As String
        Get
            Return m_Description
        End Get
        Set(value As String)
            m_Description = value
        End Set
    End Property
    Private m_Description As String
    Public Property Organization As String
        Get
            Return m_Organization
        End Get
        Set(value As String)
            m_Organization = value
        End Set
    End Property
    Private m_Organization As String
    Public Property County As String
        Get
            Return m_County
        End Get
        Set(value As String)
            m_County = value
        End Set
    End Property
    Private m_County As String
    Public Property KeyWord As String
        Get
            Return m_KeyWord
        End Get
        Set(value As String)
            m_KeyWord = value
        End Set
    End Property
    Private m_KeyWord As String
    Public Property LinkedProject As String
        Get
            Return m_LinkedProject
        End Get
        Set(value As String)
            m_LinkedProject = value
        End Set
    End Property
    Private m_LinkedProject As String
    Public Property LinkedGOUID As String
        Get
            Return m_LinkedGOUID
        End Get
        Set(value As String)
            m_LinkedGOUID = value
        End Set
    End Property
    Private m_LinkedGOUID As String
    Public Property ShareID As String
        Get
            Return m_ShareId
        End Get
        Set(value As String)
            m_ShareId = value
        End Set
    End Property
    Private m_ShareId As String
    Public Property LinkedWebID As String
        Get
            Return m_LinkedWebID
        End Get
        Set(value As String)
            m_LinkedWebID = value
        End Set
    End Property
    Private m_LinkedWebID As String
    Public Property IsActive As Integer
        Get
            Return m_IsActive
        End Get
        Set(value As Integer)
            m_IsActive = value
        End Set
    End Property
    Private m_IsActive As Integer
    Public Property BlobUpdate As String
        Get
            Return m_BlobUpdate
        End Get
        Set(value As String)
            m_BlobUpdate = value
        End Set
    End Property
    Private m_BlobUpdate As String
    Friend Function GoProjectID() As String
        Return Me.RowKey
    End Function
    Friend Function GoUID() As String
        Return Me.PartitionKey
    End Function
    Public Property ProjectType As String
        Get
            Return m_ProjectType
        End Get
        Set(value As String)
            m_ProjectType = value
        End Set
    End Property
    Private m_ProjectType As String
    Public Property Country As String
        Get
            Return m_Country
        End Get
        Set(value As String)
            m_Country = value
        End Set
    End Property
    Private m_Country As String
    Public Property State As String
        Get
            Return m_State
        End Get
        Set(value As String)
            m_State = value
        End Set
    End Property
    Private m_State As String
    Public Property MapSyncType As String
        Get
            Return m_MapSyncType
        End Get
        Set(value As String)
            m_MapSyncType = value
        End Set
    End Property
    ''' <summary>
    ''' MapSyncType, WebID and OwnerWebID start as empty strings rather than Nothing, so member
    ''' calls such as Length do not throw on a fresh project; GoContainerEntity.MapSyncType has no
    ''' initializer and starts as Nothing.
    ''' </summary>
    Private m_MapSyncType As String = ""
    Public Property WebID As String
        Get
            Return m_WebID
        End Get
        Set(value As String)
            m_WebID = value
        End Set
    End Property
    Private m_WebID As String = ""
    Public Property OwnerWebID As String
        Get
            Return m_OwnerWebID
        End Get
        Set(value As String)
            m_OwnerWebID = value
        End Set
    End Property
    Private m_OwnerWebID As String = ""
    ''' <summary>
    ''' StartupLatLng, StartupLevel and MaxZoomLevel are held as text, not numbers, so parsing and
    ''' range checks fall to the code that reads them.
    ''' </summary>
    Public Property StartupLatLng As String
        Get
            Return m_StartupLatLng
        End Get
        Set(value As String)
            m_StartupLatLng = value
        End Set
    End Property
    Private m_StartupLatLng As String
    Public Property StartupLevel As String
        Get
            Return m_StartupLevel
        End Get
        Set(value As String)
            m_StartupLevel = value
        End Set
    End Property
    Private m_StartupLevel As String
    Public Property MaxZoomLevel As String
        Get
            Return m_MaxZoomLevel
        End Get
        Set(value As String)
            m_MaxZoomLevel = value
        End Set
    End Property
    Private m_MaxZoomLevel As String

    ''' <summary>
    ''' Being Friend and read-only, this value is not stored as a column; it is worked out at
    ''' runtime for the current device.
    ''' </summary>
    Friend ReadOnly Property CurrentPermissions As String
        Get
            ' The first read passes the project ID from RowKey to the shared
            ' DevicePermissionsLookup and caches the result, and later reads return the cache.
            ' Nothing doubles as the not-yet-looked-up marker, so a lookup that returns Nothing
            ' runs again on every read. If the delegate was never assigned, the call throws
            ' NullReferenceException. The delegate is shared by all projects, and replacing it
            ' does not refresh values already cached.
            If m_CurrentPermissions Is Nothing Then m_CurrentPermissions = DevicePermissionsLookup(Me.RowKey)
            Return m_CurrentPermissions
        End Get
    End Property
    'Have to initialize
    Private m_CurrentPermissions As String = Nothing
    ''' <summary>
    ''' Built into DeedRunner10, this class cannot see JaldeLix's g_Blob and g_DeviceID; JaldeLix's
    ''' GsGoBlobService sets this to g_Blob.QueryGoDevicePermissions(g_DeviceID, projectID).
    ''' </summary>
    Friend Shared DevicePermissionsLookup As Func(Of String, String)

    ''' <summary>
    ''' WebEnabled defaults to False and WebMap to an empty string, so a project read from a row
    ''' without these columns is treated as not web enabled with no map.
    ''' </summary>
    Public Property WebEnabled As Boolean
        Get
            Return m_WebEnabled
        End Get
        Set(value As Boolean)
            m_WebEnabled = value
        End Set
    End Property
    Private m_WebEnabled As Boolean = False

    Public Property WebMap As String
        Get
            Return m_WebMap
        End Get
        Set(value As String)
            m_WebMap = value
        End Set
    End Property
    Private m_WebMap As String = ""

End Class
End Namespace
