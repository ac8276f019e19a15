''' <summary>
''' Holds one project's settings as plain strings, each behind a read/write property that stores and
''' returns the value as given. Every field starts as an empty string, so unset properties return ""
''' and not Nothing. The one piece of logic is WFExists, which treats the Workflows string as a
''' comma-separated list and tests whether a name is in it, ignoring case.
''' </summary>
Friend Class clsFieldProject
    Private m_GoUID As String = ""
    Private m_ProjectID As String = ""
    Private m_WebID As String = ""
    Private m_AcctExpires As String = ""
    Private m_PassPhrase As String = ""
    Private m_FileName As String = ""
    ''' <summary>
    ''' Comma-separated list read by WFExists; entries are not trimmed, so "Inspect, Repair" stores
    ''' " Repair" with a leading space and WFExists("Repair") returns False.
    ''' </summary>
    Private m_WorkFlows As String = ""
    Private m_Edit As String = ""
    Private m_Expires As String = ""
    Private m_Connection As String = ""


    Friend Property GoUID() As String
        Get
            GoUID = m_GoUID
        End Get
        Set(ByVal Value As String)
            m_GoUID = Value
        End Set
    End Property

    Friend Property ProjectID() As String
        Get
            ProjectID = m_ProjectID
        End Get
        Set(ByVal Value As String)
            m_ProjectID = Value
        End Set
    End Property
    Friend Property WebID() As String
        Get
            WebID = m_WebID
        End Get
        Set(ByVal Value As String)
            m_WebID = Value
        End Set
    End Property
    Friend Property AcctExpires() As String
        Get
            AcctExpires = m_AcctExpires
        End Get
        Set(ByVal Value As String)
            m_AcctExpires = Value
        End Set
    End Property

    Friend Property PassPhrase() As String
        Get
            PassPhrase = m_PassPhrase
        End Get
        Set(ByVal Value As String)
            m_PassPhrase = Value
        End Set
    End Property

    Friend Property FileName() As String
        Get
            FileName = m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property


    Friend Property Workflows() As String
        Get
            Workflows = m_WorkFlows
        End Get
        Set(ByVal Value As String)
            m_WorkFlows = Value
        End Set
    End Property

    Friend Property Edit() As String
        Get
            Edit = m_Edit
        End Get
        Set(ByVal Value As String)
            m_Edit = Value
        End Set
    End Property

    Friend Property Expires() As String
        Get
            Expires = m_Expires
        End Get
        Set(ByVal Value As String)
            m_Expires = Value
        End Set
    End Property

    Friend Property Connection() As String
        Get
            Connection = m_Connection
        End Get
        Set(ByVal Value As String)
            m_Connection = Value
        End Set
    End Property



    ''' <summary>
    ''' Splits Workflows on commas and compares each entry to argWF after lower-casing both,
    ''' returning at the first match; e.g. Workflows "Inspect,Repair" with argWF "REPAIR" gives
    ''' True. An empty Workflows splits into one empty entry, so only an empty argWF matches it.
    ''' Calling ToLower on a Nothing argWF throws.
    ''' </summary>
    Friend Function WFExists(ByVal argWF As String) As Boolean
        Dim ar As String()
        Dim S As String
        ar = m_WorkFlows.Split(","c)
        For Each S In ar
            If S.ToLower = argWF.ToLower Then Return True
        Next
        Return False
    End Function

End Class
