''' <summary>
''' Holds one record as plain read-write auto-properties with no logic or validation, so unset
''' strings stay Nothing, numbers 0 and DateTime values DateTime.MinValue.
''' </summary>
Public Class GoContainer

    Public Property AccessKey As String

    Public Property ActiveConnections As Integer

    Public Property ActiveConnectionsDate As DateTime

    Public Property Connections As Integer

    Public Property ConnectionString As String

    Public Property Created As DateTime

    Public Property DeedRunnerCnt As Integer

    Public Property Description As String

    Public Property Expires As DateTime

    Public Property FirstName As String

    ''' <summary>
    ''' Held as a String, unlike the DateTime dates, so any text is accepted without parsing or
    ''' checking.
    ''' </summary>
    Public Property FullStorageDate As String

    Public Property GoEmail As String

    Public Property GoPlan As String

    Public Property GoUID As String

    Public Property Identifier As String

    ''' <summary>
    ''' An Integer rather than a Boolean, so any whole number can be stored; nothing here limits it
    ''' to 0 or 1.
    ''' </summary>
    Public Property IsActive As Integer

    Public Property LastName As String

    Public Property LastView As Integer

    Public Property MapSyncType As String

    Public Property Settings As String

    ''' <summary>
    ''' A Long, while UsedStorage is a Double; this class never relates or compares the two.
    ''' </summary>
    Public Property Storage As Long

    Public Property TotalViews As Integer

    Public Property UsedStorage As Double

    Public Property UsedStorageDate As DateTime

    Public Property User3d1 As String

    Public Property User3d2 As String

    Public Property User3d3 As String

    Public Property User3d4 As String

    Public Property User3d5 As String

    Public Property UserZT1 As String

    Public Property UserZT2 As String

    Public Property UserZT3 As String

    Public Property UserZT4 As String

    Public Property UserZT5 As String

    Public Property ViewCnt As Integer

    Public Property ViewLimit As Integer

    Public Property WebID As String

End Class
