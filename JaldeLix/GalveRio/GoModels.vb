' Defines the row shapes that the Azure table storage client reads and writes for map settings,
' project webs, messages, posts, reports, forms, activation codes, devices, shares and logs, plus
' one plain holder that pairs a blob with its name parts. Most classes inherit TableServiceEntity,
' put their two identifying values into PartitionKey and RowKey through a two-argument
' constructor, and hand them back through Friend functions that, being methods, add no table
' columns. Every entity also has a parameterless constructor, which the storage client needs when
' it builds objects from query results. The classes share no state and call none of each other.
Imports Microsoft.WindowsAzure.StorageClient

' Built into DeedRunner10 (001), whose sign-in and update check share these classes with JaldeLix.
Namespace Global.JaldeLix.GalveRio
''' <summary>
''' Row keyed by account as partition and product slot as row, so one account holds at most one row
''' per slot and all of an account's slots sit together in one partition.
''' </summary>
Public Class GoActiveUsers
    Inherits TableServiceEntity
    ''' <summary>
    ''' Copies both arguments into the keys without case folding or checks; since table keys match
    ''' exactly, a later lookup must pass the same account and slot text, casing included.
    ''' </summary>
    Sub New(ByVal argAccount As String, ByVal argProductSlot As String)
        PartitionKey = argAccount
        RowKey = argProductSlot
    End Sub
    ''' <summary>
    ''' Used when the storage client materializes a stored row; the keys and both string fields are
    ''' then filled from the row, and nothing is set here.
    ''' </summary>
    Sub New()

    End Sub

#Region "Properties"
    ''' <summary>
    ''' Both fields stay Nothing until assigned. Heartbeat is a plain string, so whatever time or
    ''' counter format the caller writes is kept as is; nothing in this class parses or compares it.
    ''' </summary>
    Private m_Heartbeat As String
    Private m_ComputerName As String

    Public Property Heartbeat() As String
        Get
            Return m_Heartbeat
        End Get
        Set(ByVal value As String)
            m_Heartbeat = value
        End Set
    End Property
    Public Property ComputerName() As String
        Get
            Return m_ComputerName
        End Get
        Set(ByVal value As String)
            m_ComputerName = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Returns PartitionKey, the account passed to the keyed constructor; as a Friend method rather
    ''' than a property it adds no column to the stored row.
    ''' </summary>
    Friend Function Account() As String
        Return PartitionKey
    End Function
    ''' <summary>
    ''' Returns RowKey, which holds the slot passed as the second constructor argument.
    ''' </summary>
    Friend Function ProductSlot() As String
        Return RowKey
    End Function


End Class
''' <summary>
''' Map settings row whose partition is an identifier folded to lower case and whose row is the map
''' name as given, so several named maps can share one partition per identifier.
''' </summary>
Public Class GoMaps
    Inherits TableServiceEntity
    ''' <summary>
    ''' Gives back RowKey, the map name in the casing the keyed constructor received.
    ''' </summary>
    Friend Function MapName() As String
        Return RowKey
    End Function

#Region "Properties"
    ''' <summary>
    ''' Every map field is a string, coordinates and zoom included, so any numeric use requires the
    ''' caller to parse them; nothing here checks their format or range.
    ''' </summary>
    Private m_Attribution As String
    Private m_ContainerID As String
    Private m_URL As String
    Private m_Servers As String
    Private m_Longitude As String
    Private m_Latitude As String
    Private m_Zoom As String

    ''' <summary>
    ''' Sets the same field defaults as the keyed constructor but leaves both keys unset, which
    ''' suits materialization, where the storage client fills the keys from the stored row.
    ''' </summary>
    Sub New()
        m_Attribution = ""
        m_ContainerID = ""
        m_URL = ""
        m_Servers = ""
        ' Coordinates start as "0" and zoom as "10", so a row saved before a location is assigned
        ' stores those texts rather than empty strings.
        m_Longitude = "0"
        m_Latitude = "0"
        m_Zoom = "10"
    End Sub

    Sub New(ByVal argId As String, ByVal argMapName As String)
        m_Attribution = ""
        m_ContainerID = ""
        m_URL = ""
        m_Servers = ""
        m_Longitude = "0"
        m_Latitude = "0"
        m_Zoom = "10"
        ' Only the partition is lowered: an identifier "ABC" with map name "Roads" gives
        ' PartitionKey "abc" and RowKey "Roads", so a lookup must lower the identifier but keep
        ' the map name's casing. An argId of Nothing raises NullReferenceException at ToLower.
        PartitionKey = argId.ToLower
        RowKey = argMapName
    End Sub

    Public Property Attribution() As String
        Get
            Return m_Attribution
        End Get
        Set(ByVal value As String)
            m_Attribution = value
        End Set
    End Property
    Public Property ContainerID() As String
        Get
            Return m_ContainerID
        End Get
        Set(ByVal value As String)
            m_ContainerID = value
        End Set
    End Property
    Public Property URL() As String
        Get
            Return m_URL
        End Get
        Set(ByVal value As String)
            m_URL = value
        End Set
    End Property
    Public Property Servers() As String
        Get
            Return m_Servers
        End Get
        Set(ByVal value As String)
            m_Servers = value
        End Set
    End Property
    Public Property Longitude() As String
        Get
            Return m_Longitude
        End Get
        Set(ByVal value As String)
            m_Longitude = value
        End Set
    End Property
    Public Property Latitude() As String
        Get
            Return m_Latitude
        End Get
        Set(ByVal value As String)
            m_Latitude = value
        End Set
    End Property
    Public Property Zoom() As String
        Get
            Return m_Zoom
        End Get
        Set(ByVal value As String)
            m_Zoom = value
        End Set
    End Property
    
#End Region

End Class
''' <summary>
''' Project web row in which one name is used for both keys, giving exactly one row per partition;
''' it carries access, provider and view-count settings plus three feature flags.
''' </summary>
Public Class GoProjectWeb
    Inherits TableServiceEntity
    ''' <summary>
    ''' Both keys become the lowered name: "CityWeb" yields PartitionKey and RowKey "cityweb", so
    ''' any casing of the same name addresses one row. A WebMapName of Nothing raises
    ''' NullReferenceException at the first ToLower.
    ''' </summary>
    Sub New(ByVal WebMapName As String)
        m_Attribution = ""
        m_WebID = ""
        m_ContainerID = ""
        m_MapProvider = ""
        m_Passphrase = ""
        m_ProjectID = ""
        m_Servers = ""
        ' The three flags start False. ViewCount and ViewLimit are never assigned in either
        ' constructor, so they start at the Integer default of 0.
        m_GeoSnaps = False
        m_Reports = False
        m_Media = False
        PartitionKey = WebMapName.ToLower
        RowKey = WebMapName.ToLower
    End Sub
    ''' <summary>
    ''' Returns the lowered PartitionKey, not the casing the caller first supplied to the
    ''' constructor.
    ''' </summary>
    Friend Function WebMapName() As String
        Return PartitionKey
    End Function

#Region "Properties"
    Private m_Attribution As String
    Private m_WebID As String
    Private m_ContainerID As String
    Private m_MapProvider As String
    Private m_Passphrase As String
    Private m_ProjectID As String
    Private m_Servers As String
    ''' <summary>
    ''' Plain Integer counters; this class only stores them and compares ViewCount with ViewLimit
    ''' nowhere, so any limit has to be applied by the caller.
    ''' </summary>
    Private m_ViewCount As Integer
    Private m_ViewLimit As Integer
    Private m_GeoSnaps As Boolean
    Private m_Reports As Boolean
    Private m_Media As Boolean
    ''' <summary>
    ''' Neither constructor assigns Default1 or Default2, so unlike the other strings, which start
    ''' as "", these two stay Nothing until a value is set.
    ''' </summary>
    Private m_Default1 As String
    Private m_Default2 As String

    ''' <summary>
    ''' Sets the same field defaults as the named constructor but no keys; the storage client fills
    ''' the keys when it materializes a stored row.
    ''' </summary>
    Sub New()
        m_Attribution = ""
        m_WebID = ""
        m_ContainerID = ""
        m_MapProvider = ""
        m_Passphrase = ""
        m_ProjectID = ""
        m_Servers = ""
        m_GeoSnaps = False
        m_Reports = False
        m_Media = False
    End Sub


    Public Property Attribution() As String
        Get
            Return m_Attribution
        End Get
        Set(ByVal value As String)
            m_Attribution = value
        End Set
    End Property
    Public Property WebID() As String
        Get
            Return m_WebID
        End Get
        Set(ByVal value As String)
            m_WebID = value
        End Set
    End Property
    Public Property ContainerID() As String
        Get
            Return m_ContainerID
        End Get
        Set(ByVal value As String)
            m_ContainerID = value
        End Set
    End Property
    Public Property MapProvider() As String
        Get
            Return m_MapProvider
        End Get
        Set(ByVal value As String)
            m_MapProvider = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the passphrase as a plain string with no transformation; whatever form the caller
    ''' assigns is what the row stores.
    ''' </summary>
    Public Property Passphrase() As String
        Get
            Return m_Passphrase
        End Get
        Set(ByVal value As String)
            m_Passphrase = value
        End Set
    End Property
    Public Property ProjectID() As String
        Get
            Return m_ProjectID
        End Get
        Set(ByVal value As String)
            m_ProjectID = value
        End Set
    End Property
    Public Property Servers() As String
        Get
            Return m_Servers
        End Get
        Set(ByVal value As String)
            m_Servers = value
        End Set
    End Property
    Public Property ViewCount() As Integer
        Get
            Return m_ViewCount
        End Get
        Set(ByVal value As Integer)
            m_ViewCount = value
        End Set
    End Property
    Public Property ViewLimit() As Integer
        Get
            Return m_ViewLimit
        End Get
        Set(ByVal value As Integer)
            m_ViewLimit = value
        End Set
    End Property
    Public Property GeoSnaps() As Boolean
        Get
            Return m_GeoSnaps
        End Get
        Set(ByVal value As Boolean)
            m_GeoSnaps = value
        End Set
    End Property
    Public Property Reports() As Boolean
        Get
            Return m_Reports
        End Get
        Set(ByVal value As Boolean)
            m_Reports = value
        End Set
    End Property
    Public Property Media() As Boolean
        Get
            Return m_Media
        End Get
        Set(ByVal value As Boolean)
            m_Media = value
        End Set
    End Property
    Public Property [Default1]() As String
        Get
            Return m_Default1
        End Get
        Set(ByVal value As String)
            m_Default1 = value
        End Set
    End Property
    Public Property [Default2]() As String
        Get
            Return m_Default2
        End Get
        Set(ByVal value As String)
            m_Default2 = value
        End Set
    End Property

#End Region

End Class
''' <summary>
''' Message row partitioned by project ID with the message ID as row key, carrying sender, address
''' parts, coordinates, a date and a Geometry string; apart from Geometry its columns match
''' GoPostEntity.
''' </summary>
Public Class GoLineEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' Stores both IDs unchanged as keys; the project ID must stay identical in text and case
    ''' across a project's messages for them to share a partition, and message IDs must be unique
    ''' within it, since table storage refuses an insert whose key pair already exists.
    ''' </summary>
    Sub New(ByVal GoProjectID As String, ByVal MessageID As String)
        m_DeviceList = ""
        m_Geometry = ""
        m_Subject = ""
        m_AddressSource = ""
        m_State = ""
        m_Country = ""
        m_County = ""
        m_ZipCode = ""
        m_Location = ""
        m_City = ""
        m_Address = ""
        ' Message type starts as "msg", so a row saved without an explicit type stores that value
        ' rather than an empty string.
        m_MsgType = "msg"
        m_SenderName = ""
        m_SenderID = ""
        m_Longitude = "0"
        m_Latitude = "0"
        m_Message = ""
        PartitionKey = GoProjectID
        RowKey = MessageID
    End Sub
    ''' <summary>
    ''' Reads the project ID back from PartitionKey, as set by the keyed constructor.
    ''' </summary>
    Friend Function GoProjectID() As String
        Return PartitionKey
    End Function
    ''' <summary>
    ''' Reads the message ID back from RowKey.
    ''' </summary>
    Friend Function MessageID() As String
        Return RowKey
    End Function

#Region "Properties"
    Private m_DeviceList As String
    Private m_Geometry As String
    Private m_Subject As String
    Private m_AddressSource As String
    Private m_State As String
    Private m_Country As String
    Private m_County As String
    Private m_ZipCode As String
    Private m_Location As String
    Private m_City As String
    Private m_Address As String
    Private m_MsgType As String
    Private m_SenderName As String
    Private m_SenderID As String
    ''' <summary>
    ''' MessageDate and GoUID are the only fields neither constructor assigns, so they stay Nothing
    ''' until set, while every other string starts as "" or "0".
    ''' </summary>
    Private m_MessageDate As String
    Private m_Longitude As String
    Private m_Latitude As String
    Private m_GoUID As String
    Private m_Message As String

    ''' <summary>
    ''' Repeats the keyed constructor's defaults without setting keys, for rows built by the storage
    ''' client.
    ''' </summary>
    Sub New()
        m_DeviceList = ""
        m_Geometry = ""
        m_Subject = ""
        m_AddressSource = ""
        m_State = ""
        m_Country = ""
        m_County = ""
        m_ZipCode = ""
        m_Location = ""
        m_City = ""
        m_Address = ""
        m_MsgType = "msg"
        m_SenderName = ""
        m_SenderID = ""
        m_Longitude = "0"
        m_Latitude = "0"
        m_Message = ""
    End Sub
    ''' <summary>
    ''' Unlike the other properties this one is Friend, so only code in this assembly can read or
    ''' set the device list.
    ''' </summary>
    Friend Property DeviceList() As String
        Get
            Return m_DeviceList
        End Get
        Set(ByVal value As String)
            m_DeviceList = value
        End Set
    End Property
    ''' <summary>
    ''' Geometry is held as one opaque string; this class neither parses nor checks it.
    ''' </summary>
    Public Property Geometry() As String
        Get
            Return m_Geometry
        End Get
        Set(ByVal value As String)
            m_Geometry = value
        End Set
    End Property
    Public Property Subject() As String
        Get
            Return m_Subject
        End Get
        Set(ByVal value As String)
            m_Subject = value
        End Set
    End Property
    Public Property AddressSource() As String
        Get
            Return m_AddressSource
        End Get
        Set(ByVal value As String)
            m_AddressSource = value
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
    Public Property Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal value As String)
            m_Country = value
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
    Public Property ZipCode() As String
        Get
            Return m_ZipCode
        End Get
        Set(ByVal value As String)
            m_ZipCode = value
        End Set
    End Property
    Public Property Location() As String
        Get
            Return m_Location
        End Get
        Set(ByVal value As String)
            m_Location = value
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
    Public Property Address() As String
        Get
            Return m_Address
        End Get
        Set(ByVal value As String)
            m_Address = value
        End Set
    End Property
    Public Property MsgType() As String
        Get
            Return m_MsgType
        End Get
        Set(ByVal value As String)
            m_MsgType = value
        End Set
    End Property
    Public Property SenderName() As String
        Get
            Return m_SenderName
        End Get
        Set(ByVal value As String)
            m_SenderName = value
        End Set
    End Property
    Public Property SenderID() As String
        Get
            Return m_SenderID
        End Get
        Set(ByVal value As String)
            m_SenderID = value
        End Set
    End Property
    Public Property MessageDate() As String
        Get
            Return m_MessageDate
        End Get
        Set(ByVal value As String)
            m_MessageDate = value
        End Set
    End Property
    Public Property Longitude() As String
        Get
            Return m_Longitude
        End Get
        Set(ByVal value As String)
            m_Longitude = value
        End Set
    End Property
    Public Property Latitude() As String
        Get
            Return m_Latitude
        End Get
        Set(ByVal value As String)
            m_Latitude = value
        End Set
    End Property
    Public Property GoUID() As String
        Get
            Return m_GoUID
        End Get
        Set(ByVal value As String)
            m_GoUID = value
        End Set
    End Property
    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal value As String)
            m_Message = value
        End Set
    End Property
#End Region

End Class
''' <summary>
''' Post row with the same key layout as GoLineEntity, project ID as partition and message ID as
''' row, and the same columns minus Geometry.
''' </summary>
Public Class GoPostEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' Copies both IDs unchanged into the keys; posts for one project share a partition only when
    ''' their project ID text matches exactly.
    ''' </summary>
    Sub New(ByVal GoProjectID As String, ByVal MessageID As String)
        m_DeviceList = ""
        m_Subject = ""
        m_AddressSource = ""
        m_State = ""
        m_Country = ""
        m_County = ""
        m_ZipCode = ""
        m_Location = ""
        m_City = ""
        m_Address = ""
        ' Type starts as "msg", matching GoLineEntity's default.
        m_MsgType = "msg"
        m_SenderName = ""
        m_SenderID = ""
        m_Longitude = "0"
        m_Latitude = "0"
        m_Message = ""
        PartitionKey = GoProjectID
        RowKey = MessageID
    End Sub
    Friend Function GoProjectID() As String
        Return PartitionKey
    End Function
    Friend Function MessageID() As String
        Return RowKey
    End Function

#Region "Properties"
    Private m_DeviceList As String
    Private m_Subject As String
    Private m_AddressSource As String
    Private m_State As String
    Private m_Country As String
    Private m_County As String
    Private m_ZipCode As String
    Private m_Location As String
    Private m_City As String
    Private m_Address As String
    Private m_MsgType As String
    Private m_SenderName As String
    Private m_SenderID As String
    ''' <summary>
    ''' MessageDate and GoUID have no default in either constructor and stay Nothing until assigned.
    ''' </summary>
    Private m_MessageDate As String
    Private m_Longitude As String
    Private m_Latitude As String
    Private m_GoUID As String
    Private m_Message As String

    ''' <summary>
    ''' Same defaults as the keyed constructor with keys left for materialization to fill.
    ''' </summary>
    Sub New()
        m_DeviceList = ""
        m_Subject = ""
        m_AddressSource = ""
        m_State = ""
        m_Country = ""
        m_County = ""
        m_ZipCode = ""
        m_Location = ""
        m_City = ""
        m_Address = ""
        m_MsgType = "msg"
        m_SenderName = ""
        m_SenderID = ""
        m_Longitude = "0"
        m_Latitude = "0"
        m_Message = ""
    End Sub
    ''' <summary>
    ''' Friend like its counterpart in GoLineEntity, so code outside this assembly cannot reach it.
    ''' </summary>
    Friend Property DeviceList() As String
        Get
            Return m_DeviceList
        End Get
        Set(ByVal value As String)
            m_DeviceList = value
        End Set
    End Property
    Public Property Subject() As String
        Get
            Return m_Subject
        End Get
        Set(ByVal value As String)
            m_Subject = value
        End Set
    End Property
    Public Property AddressSource() As String
        Get
            Return m_AddressSource
        End Get
        Set(ByVal value As String)
            m_AddressSource = value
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
    Public Property Country() As String
        Get
            Return m_Country
        End Get
        Set(ByVal value As String)
            m_Country = value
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
    Public Property ZipCode() As String
        Get
            Return m_ZipCode
        End Get
        Set(ByVal value As String)
            m_ZipCode = value
        End Set
    End Property
    Public Property Location() As String
        Get
            Return m_Location
        End Get
        Set(ByVal value As String)
            m_Location = value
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
    Public Property Address() As String
        Get
            Return m_Address
        End Get
        Set(ByVal value As String)
            m_Address = value
        End Set
    End Property
    Public Property MsgType() As String
        Get
            Return m_MsgType
        End Get
        Set(ByVal value As String)
            m_MsgType = value
        End Set
    End Property
    Public Property SenderName() As String
        Get
            Return m_SenderName
        End Get
        Set(ByVal value As String)
            m_SenderName = value
        End Set
    End Property
    Public Property SenderID() As String
        Get
            Return m_SenderID
        End Get
        Set(ByVal value As String)
            m_SenderID = value
        End Set
    End Property
    Public Property MessageDate() As String
        Get
            Return m_MessageDate
        End Get
        Set(ByVal value As String)
            m_MessageDate = value
        End Set
    End Property
    Public Property Longitude() As String
        Get
            Return m_Longitude
        End Get
        Set(ByVal value As String)
            m_Longitude = value
        End Set
    End Property
    Public Property Latitude() As String
        Get
            Return m_Latitude
        End Get
        Set(ByVal value As String)
            m_Latitude = value
        End Set
    End Property
    Public Property GoUID() As String
        Get
            Return m_GoUID
        End Get
        Set(ByVal value As String)
            m_GoUID = value
        End Set
    End Property
    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal value As String)
            m_Message = value
        End Set
    End Property
#End Region

End Class
''' <summary>
''' Report row keyed by project ID as partition and report ID as row, so all reports of one project
''' are read from one partition; the report body travels as a single XML string.
''' </summary>
Public Class GoReportEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' Stores the IDs unchanged; report IDs must differ within a project, since inserting a second
    ''' entity with the same key pair fails in table storage.
    ''' </summary>
    Sub New(ByVal ProjectID As String, ByVal ReportID As String)
        PartitionKey = ProjectID
        RowKey = ReportID
    End Sub
    Sub New()

    End Sub
    ''' <summary>
    ''' Returns RowKey, the report ID; ProjectID below returns PartitionKey.
    ''' </summary>
    Friend Function ReportID() As String
        Return RowKey
    End Function
    Friend Function ProjectID() As String
        Return PartitionKey
    End Function

#Region "Properties"
    ''' <summary>
    ''' All four fields start as "", so a freshly built report never returns Nothing from these
    ''' properties unless a caller assigns Nothing.
    ''' </summary>
    Private m_FormID As String = ""
    Private m_LinkID As String = ""
    Private m_DeviceID As String = ""
    ''' <summary>
    ''' ReportXML holds the whole report as one string; no XML parsing or validation happens in this
    ''' class.
    ''' </summary>
    Private m_ReportXML As String = ""
    Public Property FormID() As String
        Set(ByVal value As String)
            m_FormID = value
        End Set
        Get
            Return m_FormID
        End Get
    End Property
    Public Property LinkID() As String
        Set(ByVal value As String)
            m_LinkID = value
        End Set
        Get
            Return m_LinkID
        End Get
    End Property
    Public Property DeviceID() As String
        Set(ByVal value As String)
            m_DeviceID = value
        End Set
        Get
            Return m_DeviceID
        End Get
    End Property
    Public Property ReportXML() As String
        Set(ByVal value As String)
            m_ReportXML = value
        End Set
        Get
            Return m_ReportXML
        End Get
    End Property
#End Region

End Class
''' <summary>
''' Report row with the same key layout as GoReportEntity, adding GPS, link, location and
''' last-updated strings and twenty public fields named col1 to col20.
''' </summary>
Public Class GoReportEntity2
    Inherits TableServiceEntity
    ''' <summary>
    ''' Public fields rather than properties, each starting as an empty string; they are read and
    ''' written by name.
    ''' </summary>
    Public col1 As String = ""
    Public col2 As String = ""
    Public col3 As String = ""
    Public col4 As String = ""
    Public col5 As String = ""
    Public col6 As String = ""
    Public col7 As String = ""
    Public col8 As String = ""
    Public col9 As String = ""
    Public col10 As String = ""
    Public col11 As String = ""
    Public col12 As String = ""
    Public col13 As String = ""
    Public col14 As String = ""
    Public col15 As String = ""
    Public col16 As String = ""
    Public col17 As String = ""
    Public col18 As String = ""
    Public col19 As String = ""
    Public col20 As String = ""
    ''' <summary>
    ''' Keys are the project ID as partition and report ID as row, stored unchanged.
    ''' </summary>
    Sub New(ByVal ProjectID As String, ByVal ReportID As String)
        PartitionKey = ProjectID
        RowKey = ReportID
    End Sub
    Sub New()

    End Sub
    Friend Function ReportID() As String
        Return RowKey
    End Function
    Friend Function ProjectID() As String
        Return PartitionKey
    End Function

#Region "Properties"
    Private m_FormID As String = ""
    Private m_LinkID As String = ""
    Private m_GPSInfo As String = ""
    Private m_LinkInfo As String = ""
    Private m_DeviceID As String = ""
    ''' <summary>
    ''' Coordinates start as "0" rather than empty, like the other entities here that hold positions
    ''' as text.
    ''' </summary>
    Private m_Latitude As String = "0"
    Private m_Longitude As String = "0"
    ''' <summary>
    ''' LastUpdated is text, so its format is whatever the caller writes; this class never parses
    ''' it.
    ''' </summary>
    Private m_LastUpdated As String = ""
    Public Property FormID() As String
        Set(ByVal value As String)
            m_FormID = value
        End Set
        Get
            Return m_FormID
        End Get
    End Property
    Public Property LinkID() As String
        Set(ByVal value As String)
            m_LinkID = value
        End Set
        Get
            Return m_LinkID
        End Get
    End Property
    Public Property GPSInfo() As String
        Set(ByVal value As String)
            m_GPSInfo = value
        End Set
        Get
            Return m_GPSInfo
        End Get
    End Property
    Public Property LinkInfo() As String
        Set(ByVal value As String)
            m_LinkInfo = value
        End Set
        Get
            Return m_LinkInfo
        End Get
    End Property
    Public Property DeviceID() As String
        Set(ByVal value As String)
            m_DeviceID = value
        End Set
        Get
            Return m_DeviceID
        End Get
    End Property
    Public Property Latitude() As String
        Set(ByVal value As String)
            m_Latitude = value
        End Set
        Get
            Return m_Latitude
        End Get
    End Property
    Public Property Longitude() As String
        Set(ByVal value As String)
            m_Longitude = value
        End Set
        Get
            Return m_Longitude
        End Get
    End Property
    Public Property LastUpdated() As String
        Set(ByVal value As String)
            m_LastUpdated = value
        End Set
        Get
            Return m_LastUpdated
        End Get
    End Property
#End Region

End Class
''' <summary>
''' Report header row with the same key layout as the report entities and the same eight properties
''' as GoReportEntity2, without the numbered column fields.
''' </summary>
Public Class GoReportHeaderEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' Stores project ID as partition and report ID as row unchanged, matching the other report
    ''' classes so a header and its report can share a key pair in separate tables.
    ''' </summary>
    Sub New(ByVal ProjectID As String, ByVal ReportID As String)
        PartitionKey = ProjectID
        RowKey = ReportID
    End Sub
    Sub New()

    End Sub
    Friend Function ReportID() As String
        Return RowKey
    End Function
    Friend Function ProjectID() As String
        Return PartitionKey
    End Function

#Region "Properties"
    Private m_FormID As String = ""
    Private m_LinkID As String = ""
    Private m_LinkInfo As String = ""
    Private m_GPSInfo As String = ""
    Private m_DeviceID As String = ""
    ''' <summary>
    ''' Coordinates default to "0" and every other string to "", matching GoReportEntity2's
    ''' defaults.
    ''' </summary>
    Private m_Latitude As String = "0"
    Private m_Longitude As String = "0"
    Private m_LastUpdated As String = ""
    Public Property FormID() As String
        Set(ByVal value As String)
            m_FormID = value
        End Set
        Get
            Return m_FormID
        End Get
    End Property
    Public Property LinkID() As String
        Set(ByVal value As String)
            m_LinkID = value
        End Set
        Get
            Return m_LinkID
        End Get
    End Property
    Public Property LinkInfo() As String
        Set(ByVal value As String)
            m_LinkInfo = value
        End Set
        Get
            Return m_LinkInfo
        End Get
    End Property
    Public Property GPSInfo() As String
        Set(ByVal value As String)
            m_GPSInfo = value
        End Set
        Get
            Return m_GPSInfo
        End Get
    End Property
    Public Property DeviceID() As String
        Set(ByVal value As String)
            m_DeviceID = value
        End Set
        Get
            Return m_DeviceID
        End Get
    End Property
    Public Property Latitude() As String
        Set(ByVal value As String)
            m_Latitude = value
        End Set
        Get
            Return m_Latitude
        End Get
    End Property
    Public Property Longitude() As String
        Set(ByVal value As String)
            m_Longitude = value
        End Set
        Get
            Return m_Longitude
        End Get
    End Property
    Public Property LastUpdated() As String
        Set(ByVal value As String)
            m_LastUpdated = value
        End Set
        Get
            Return m_LastUpdated
        End Get
    End Property
#End Region

End Class
''' <summary>
''' Form definition row keyed by project ID as partition and form ID as row, so a project's forms
''' are listed by reading one partition.
''' </summary>
Public Class GoPFormEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' Both IDs are copied unchanged; the form ID must be unique within its project for inserts to
    ''' succeed.
    ''' </summary>
    Sub New(ByVal ProjectID As String, ByVal FormID As String)
        PartitionKey = ProjectID
        RowKey = FormID
    End Sub
    Sub New()

    End Sub
    Friend Function FormID() As String
        Return RowKey
    End Function
    Friend Function ProjectID() As String
        Return PartitionKey
    End Function

#Region "Properties"
    ''' <summary>
    ''' None of these strings has an initializer and neither constructor sets them, so each stays
    ''' Nothing until assigned.
    ''' </summary>
    Private m_FormName As String
    Private m_FormDescription As String
    Private m_FormDefinition As String
    Private m_WorkflowID As String
    Private m_OfficeProcess As String
    Public Property FormName() As String
        Set(ByVal value As String)
            m_FormName = value
        End Set
        Get
            Return m_FormName
        End Get
    End Property
    Public Property FormDescription() As String
        Set(ByVal value As String)
            m_FormDescription = value
        End Set
        Get
            Return m_FormDescription
        End Get
    End Property
    Public Property FormDefinition() As String
        Set(ByVal value As String)
            m_FormDefinition = value
        End Set
        Get
            Return m_FormDefinition
        End Get
    End Property
    Public Property WorkflowID() As String
        Set(ByVal value As String)
            m_WorkflowID = value
        End Set
        Get
            Return m_WorkflowID
        End Get
    End Property
    Public Property OfficeProcess() As String
        Set(ByVal value As String)
            m_OfficeProcess = value
        End Set
        Get
            Return m_OfficeProcess
        End Get
    End Property
#End Region

End Class
''' <summary>
''' Holds the same form columns as GoPFormEntity plus InUse, but keyed by web ID instead of project
''' ID, so the same form ID can appear under a project in one table and under a web in another.
''' </summary>
Public Class GoFormEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' Web ID becomes the partition and form ID the row, both stored as given.
    ''' </summary>
    Sub New(ByVal WebID As String, ByVal FormID As String)
        PartitionKey = WebID
        RowKey = FormID
    End Sub
    Sub New()

    End Sub
    Friend Function FormID() As String
        Return RowKey
    End Function
    Friend Function WebID() As String
        Return PartitionKey
    End Function

#Region "Properties"
    Private m_FormName As String
    Private m_FormDescription As String
    Private m_FormDefinition As String
    ''' <summary>
    ''' InUse is an Integer starting at 0; the class attaches no meaning to particular values beyond
    ''' storing them.
    ''' </summary>
    Private m_InUse As Integer = 0
    Private m_WorkflowID As String
    Private m_OfficeProcess As String
    Public Property FormName() As String
        Set(ByVal value As String)
            m_FormName = value
        End Set
        Get
            Return m_FormName
        End Get
    End Property
    Public Property FormDescription() As String
        Set(ByVal value As String)
            m_FormDescription = value
        End Set
        Get
            Return m_FormDescription
        End Get
    End Property
    Public Property FormDefinition() As String
        Set(ByVal value As String)
            m_FormDefinition = value
        End Set
        Get
            Return m_FormDefinition
        End Get
    End Property
    Public Property InUse() As Integer
        Set(ByVal value As Integer)
            m_InUse = value
        End Set
        Get
            Return m_InUse
        End Get
    End Property
    Public Property WorkflowID() As String
        Set(ByVal value As String)
            m_WorkflowID = value
        End Set
        Get
            Return m_WorkflowID
        End Get
    End Property
    Public Property OfficeProcess() As String
        Set(ByVal value As String)
            m_OfficeProcess = value
        End Set
        Get
            Return m_OfficeProcess
        End Get
    End Property
#End Region

End Class
''' <summary>
''' Activation row whose partition is the activation code and whose row is a project ID, so one code
''' can cover several projects, each its own row, and looking a code up reads one partition.
''' </summary>
Public Class GoActivation
    Inherits TableServiceEntity
    ''' <summary>
    ''' Note the argument order: the code goes into PartitionKey and the project into RowKey, which
    ''' ActivationCode and ProjectID below read back.
    ''' </summary>
    Sub New(ByVal ActivationCode As String, ByVal ProjectID As String)
        PartitionKey = ActivationCode
        RowKey = ProjectID
    End Sub
    Sub New()

    End Sub
    Friend Function ActivationCode() As String
        Return PartitionKey
    End Function
    Friend Function ProjectID() As String
        Return RowKey
    End Function

#Region "Properties"
    ''' <summary>
    ''' ActivationCount and AllowForms start at 1; Expires has no initializer, so it holds the Date
    ''' type's default value until a caller sets it.
    ''' </summary>
    Private m_ActivationCount As Integer = 1
    Private m_Expires As Date
    Private m_WebID As String
    Private m_AllowForms As Integer = 1
    Public Property ActivationCount() As Integer
        Set(ByVal value As Integer)
            m_ActivationCount = value
        End Set
        Get
            Return m_ActivationCount
        End Get
    End Property
    Public Property Expires() As Date
        Set(ByVal value As Date)
            m_Expires = value
        End Set
        Get
            Return m_Expires
        End Get
    End Property
    Public Property WebID() As String
        Set(ByVal value As String)
            m_WebID = value
        End Set
        Get
            Return m_WebID
        End Get
    End Property
    Public Property AllowForms() As Integer
        Set(ByVal value As Integer)
            m_AllowForms = value
        End Set
        Get
            Return m_AllowForms
        End Get
    End Property
#End Region

End Class
''' <summary>
''' Message row keyed by web ID as partition and message ID as row; here the project ID is an
''' ordinary stored property, whereas GoLineEntity and GoPostEntity use it as the partition.
''' </summary>
Public Class GoMessageEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' Copies both IDs unchanged; message IDs must be unique within a web for inserts to succeed.
    ''' </summary>
    Sub New(ByVal WebID As String, ByVal MessageID As String)
        PartitionKey = WebID
        RowKey = MessageID
    End Sub
    Sub New()

    End Sub
    Friend Function WebID() As String
        Return PartitionKey
    End Function
    Friend Function MessageID() As String
        Return RowKey
    End Function

#Region "Properties"
    ''' <summary>
    ''' Type defaults to "msg", coordinates to "0" and the remaining strings to "", so these
    ''' properties return Nothing only if a caller assigns it.
    ''' </summary>
    Private m_MsgType As String = "msg"
    Private m_DeviceID As String = ""
    Private m_Longitude As String = "0"
    Private m_Latitude As String = "0"
    Private m_GoProjectID As String = ""
    Private m_Message As String = ""
    Public Property MsgType() As String
        Set(ByVal value As String)
            m_MsgType = value
        End Set
        Get
            Return m_MsgType
        End Get
    End Property
    Public Property DeviceID() As String
        Set(ByVal value As String)
            m_DeviceID = value
        End Set
        Get
            Return m_DeviceID
        End Get
    End Property
    Public Property Longitude() As String
        Set(ByVal value As String)
            m_Longitude = value
        End Set
        Get
            Return m_Longitude
        End Get
    End Property
    Public Property Latitude() As String
        Set(ByVal value As String)
            m_Latitude = value
        End Set
        Get
            Return m_Latitude
        End Get
    End Property
    Public Property GoProjectID() As String
        Set(ByVal value As String)
            m_GoProjectID = value
        End Set
        Get
            Return m_GoProjectID
        End Get
    End Property
    Public Property Message() As String
        Set(ByVal value As String)
            m_Message = value
        End Set
        Get
            Return m_Message
        End Get
    End Property
#End Region

End Class
''' <summary>
''' Notification row keyed by web ID as partition and device ID as row, giving one row per device
''' within each web.
''' </summary>
Public Class GoNotificationEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' Both arguments go into the keys unchanged; WebID and DeviceID below read them back.
    ''' </summary>
    Sub New(ByVal WebID As String, ByVal DeviceID As String)
        PartitionKey = WebID
        RowKey = DeviceID
    End Sub
    Sub New()

    End Sub
    ''' <summary>
    ''' The three properties are declared above their backing fields, which Visual Basic allows; the
    ''' fields start as Nothing.
    ''' </summary>
    Public Property Message() As String
        Get
            Return m_Message
        End Get
        Set(ByVal value As String)
            m_Message = value
        End Set
    End Property
    Public Property DeviceDesc() As String
        Get
            Return m_DeviceDesc
        End Get
        Set(ByVal value As String)
            m_DeviceDesc = value
        End Set
    End Property
    Public Property DeviceType() As String
        Get
            Return m_DeviceType
        End Get
        Set(ByVal value As String)
            m_DeviceType = value
        End Set
    End Property

    Friend Function WebID() As String
        Return PartitionKey
    End Function

    Friend Function DeviceID() As String
        Return RowKey
    End Function


#Region "Properties"
    Private m_Message As String
    Private m_DeviceDesc As String
    Private m_DeviceType As String
 
#End Region
End Class
''' <summary>
''' Device-to-project row keyed in the reverse order of GoDeviceEntity: device ID is the partition
''' and project ID the row, so all projects linked to one device are read from one partition.
''' </summary>
Public Class GoPDeviceEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' The parameter order matches the key order, device first, so swapping the arguments would
    ''' file the row under the project's partition instead.
    ''' </summary>
    Sub New(ByVal DeviceID As String, ByVal ProjectID As String)
        PartitionKey = DeviceID
        RowKey = ProjectID
    End Sub
    Sub New()

    End Sub
#Region "Properties"
    ''' <summary>
    ''' Permissions starts as "", the other strings as Nothing, and IsActive at the Integer default
    ''' of 0.
    ''' </summary>
    Private m_Permissions As String = ""
    Private m_DeviceDesc As String
    Private m_DeviceType As String
    Private m_IsActive As Integer
    Private m_GoUID As String
   
    Public Property Permissions() As String
        Set(ByVal value As String)
            m_Permissions = value
        End Set
        Get
            Return m_Permissions
        End Get
    End Property
    Public Property DeviceDesc() As String
        Set(ByVal value As String)
            m_DeviceDesc = value
        End Set
        Get
            Return m_DeviceDesc
        End Get
    End Property
    Public Property DeviceType() As String
        Set(ByVal value As String)
            m_DeviceType = value
        End Set
        Get
            Return m_DeviceType
        End Get
    End Property
    Public Property IsActive() As Integer
        Set(ByVal value As Integer)
            m_IsActive = value
        End Set
        Get
            Return m_IsActive
        End Get
    End Property
    ''' <summary>
    ''' Returns RowKey, which holds the project ID passed as the second constructor argument.
    ''' </summary>
    Friend Function GoProjectID() As String
        Return RowKey
    End Function

    ''' <summary>
    ''' Returns PartitionKey, the device ID.
    ''' </summary>
    Friend Function DeviceID() As String
        Return PartitionKey
    End Function

    Public Property GoUID() As String
        Get
            Return m_GoUID
        End Get
        Set(ByVal value As String)
            m_GoUID = value
        End Set
    End Property
  
#End Region
    ''' <summary>
    ''' These four are ordinary public read-write properties like those inside the region; region
    ''' markers only fold the editor view and change nothing at run time.
    ''' </summary>
    Private m_WebID As String
    Public Property WebID() As String
        Get
            Return m_WebID
        End Get
        Set(ByVal value As String)
            m_WebID = value
        End Set
    End Property
    Private m_PDesc As String
    Public Property PDesc() As String
        Get
            Return m_PDesc
        End Get
        Set(ByVal value As String)
            m_PDesc = value
        End Set
    End Property
    Private m_WorkflowID As String
    Public Property WorkflowID() As String
        Get
            Return m_WorkflowID
        End Get
        Set(ByVal value As String)
            m_WorkflowID = value
        End Set
    End Property
    Private m_OfficeProcess As String
    Public Property OfficeProcess() As String
        Get
            Return m_OfficeProcess
        End Get
        Set(ByVal value As String)
            m_OfficeProcess = value
        End Set
    End Property
End Class
''' <summary>
''' Plain holder that pairs a CloudBlob reference with name, path and extension strings; it is not a
''' table entity, has no constructor beyond the default, and all its members are Friend, so every
''' field starts as Nothing until a caller fills it.
''' </summary>
Public Class GoCloudBlob
#Region "Properties"
    ''' <summary>
    ''' Keeps only the reference the caller assigns; no download, upload or other blob call happens
    ''' in this class.
    ''' </summary>
    Private m_Blob As CloudBlob
    Friend Property Extension() As String
        Get
            Return m_Extension
        End Get
        Set(ByVal value As String)
            m_Extension = value
        End Set
    End Property
    Friend Property Path() As String
        Get
            Return m_Path
        End Get
        Set(ByVal value As String)
            m_Path = value
        End Set
    End Property
    Friend Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    Friend Property Blob() As CloudBlob
        Get
            Return m_Blob
        End Get
        Set(ByVal value As CloudBlob)
            m_Blob = value
        End Set
    End Property
    Private m_Name As String
    Private m_Path As String
    Private m_Extension As String
#End Region
End Class
''' <summary>
''' Device row keyed by web ID as partition and device ID as row, so a web's devices are listed from
''' one partition; GoPDeviceEntity keeps the reverse pairing against projects.
''' </summary>
Public Class GoDeviceEntity
    Inherits TableServiceEntity
    ''' <summary>
    ''' Both IDs are stored as given; a device ID may occur once per web.
    ''' </summary>
    Sub New(ByVal WebID As String, ByVal DeviceID As String)
        PartitionKey = WebID
        RowKey = DeviceID
    End Sub
    Sub New()

    End Sub
#Region "Properties"
    ''' <summary>
    ''' Description, type and GoUID start as Nothing; IsActive is an Integer starting at 0, and the
    ''' class attaches no meaning to its values.
    ''' </summary>
    Private m_DeviceDesc As String
    Private m_DeviceType As String
    Private m_IsActive As Integer
    Private m_GoUID As String
   
    Public Property DeviceDesc() As String
        Get
            Return m_DeviceDesc
        End Get
        Set(ByVal value As String)
            m_DeviceDesc = value
        End Set
    End Property
    Public Property DeviceType() As String
        Get
            Return m_DeviceType
        End Get
        Set(ByVal value As String)
            m_DeviceType = value
        End Set
    End Property
    Public Property IsActive() As Integer
        Get
            Return m_IsActive
        End Get
        Set(ByVal value As Integer)
            m_IsActive = value
        End Set
    End Property
    ''' <summary>
    ''' Returns PartitionKey, the web ID from the keyed constructor.
    ''' </summary>
    Friend Function WebID() As String
        Return PartitionKey
    End Function

    ''' <summary>
    ''' Returns RowKey, the device ID.
    ''' </summary>
    Friend Function DeviceID() As String
        Return RowKey
    End Function
    Public Property GoUID() As String
        Get
            Return m_GoUID
        End Get
        Set(ByVal value As String)
            m_GoUID = value
        End Set
    End Property

#End Region

End Class
''' <summary>
''' Share row keyed by a folder name as partition and the GOUID as row, so every share under one
''' folder is read from one partition.
''' </summary>
Public Class Go3DShare
    Inherits TableServiceEntity
    ''' <summary>
    ''' Both arguments are copied unchanged into the keys, read back by PubFolder and GOUID below.
    ''' </summary>
    Sub New(ByVal PubFolder As String, ByVal GOUID As String)
        PartitionKey = PubFolder
        RowKey = GOUID
    End Sub
    Sub New()

    End Sub
    ''' <summary>
    ''' The strings start as Nothing; ActivateDate holds the Date type's default until assigned,
    ''' since neither constructor sets it.
    ''' </summary>
    Private m_Owner As String
    Private m_ShareKey As String
    Private m_ActivateDate As Date
    Private m_ShareName As String

    Public Property Owner() As String
        Get
            Return m_Owner
        End Get
        Set(ByVal value As String)
            m_Owner = value
        End Set
    End Property
    Public Property ShareKey() As String
        Get
            Return m_ShareKey
        End Get
        Set(ByVal value As String)
            m_ShareKey = value
        End Set
    End Property
    Public Property ActivateDate() As Date
        Get
            Return m_ActivateDate
        End Get
        Set(ByVal value As Date)
            m_ActivateDate = value
        End Set
    End Property
    Public Property ShareName() As String
        Get
            Return m_ShareName
        End Get
        Set(ByVal value As String)
            m_ShareName = value
        End Set
    End Property
    Friend Function PubFolder() As String
        Return PartitionKey
    End Function

    Friend Function GOUID() As String
        Return RowKey
    End Function

End Class
''' <summary>
''' Device log row keyed by project ID as partition and a log ID as row, recording a device's ID,
''' description, type, active flag and its activation and deactivation dates.
''' </summary>
Public Class GoDeviceLog
    Inherits TableServiceEntity

    ''' <summary>
    ''' Stores both IDs unchanged; each log ID must be unique within its project, or the insert of a
    ''' second entry with that pair fails.
    ''' </summary>
    Sub New(ByVal ProjectID As String, ByVal LogID As String)
        PartitionKey = ProjectID
        RowKey = LogID
    End Sub
    Sub New()

    End Sub
#Region "Properties"
    Private m_DeviceID As String
    Private m_DeviceDesc As String
    Private m_DeviceType As String
    Private m_IsActive As Integer
    ''' <summary>
    ''' Neither date is set by a constructor, so each holds the Date default until a caller assigns
    ''' it; IsActive likewise starts at 0.
    ''' </summary>
    Private m_ActivateDate As Date
    Private m_DeactivateDate As Date
    Public Property DeviceID() As String
        Set(ByVal value As String)
            m_DeviceID = value
        End Set
        Get
            Return m_DeviceID
        End Get
    End Property
    Public Property DeviceDesc() As String
        Set(ByVal value As String)
            m_DeviceDesc = value
        End Set
        Get
            Return m_DeviceDesc
        End Get
    End Property
    Public Property DeviceType() As String
        Set(ByVal value As String)
            m_DeviceType = value
        End Set
        Get
            Return m_DeviceType
        End Get
    End Property
    Public Property IsActive() As Integer
        Set(ByVal value As Integer)
            m_IsActive = value
        End Set
        Get
            Return m_IsActive
        End Get
    End Property

    Public Property ActivateDate() As Date
        Set(ByVal value As Date)
            m_ActivateDate = value
        End Set
        Get
            Return m_ActivateDate
        End Get
    End Property
    Public Property DeactivateDate() As Date
        Set(ByVal value As Date)
            m_DeactivateDate = value
        End Set
        Get
            Return m_DeactivateDate
        End Get
    End Property


#End Region
    ''' <summary>
    ''' Returns PartitionKey, the project ID; LogID below returns RowKey.
    ''' </summary>
    Friend Function ProjectID() As String
        Return PartitionKey
    End Function
    Friend Function LogID() As String
        Return RowKey
    End Function
End Class
''' <summary>
''' Usage log row keyed by web ID as partition and a log ID as row, holding an active-device count
''' and a storage figure.
''' </summary>
Public Class GoUsageLog
    Inherits TableServiceEntity

    ''' <summary>
    ''' Both IDs go into the keys unchanged; entries for a web share its partition and differ only
    ''' by log ID.
    ''' </summary>
    Sub New(ByVal WebID As String, ByVal LogID As String)
        PartitionKey = WebID
        RowKey = LogID
    End Sub
    Sub New()

    End Sub

    Friend Function WebID() As String
        Return PartitionKey
    End Function

#Region "Properties"
    Private m_ActiveDevices As Integer = 0
    ''' <summary>
    ''' Storage is a Double starting at 0 and ActiveDevices an Integer starting at 0; no unit for
    ''' Storage is fixed here, so readers and writers must agree on it.
    ''' </summary>
    Private m_Storage As Double = 0
    Public Property ActiveDevices() As Integer
        Set(ByVal value As Integer)
            m_ActiveDevices = value
        End Set
        Get
            Return m_ActiveDevices
        End Get
    End Property
    Public Property Storage() As Double
        Set(ByVal value As Double)
            m_Storage = value
        End Set
        Get
            Return m_Storage
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Returns RowKey, the log ID given to the keyed constructor.
    ''' </summary>
    Friend Function LogID() As String
        Return RowKey
    End Function

End Class
End Namespace
