' Holds a form's ID, name, office process and workflow ID in memory, beside its own GoPFormEntity,
' which is created with the object and exposed read-only.
Option Compare Text
Friend Class objForm
    Private m_ID As String = ""
    Private m_Name As String = ""
    ''' <summary>
    ''' Each objForm builds its own empty entity with no keys set. The property has no setter, so
    ''' callers fill the entity through the returned reference, and this class never copies ID,
    ''' Name, OfficeProcess or WorkflowID into it.
    ''' </summary>
    Private m_GoForm As GoPFormEntity = New GoPFormEntity
    Private m_OfficeProcess As String = ""
    Private m_WorkflowID As String = ""
    Friend ReadOnly Property GoForm() As GoPFormEntity
        Get
            Return m_GoForm
        End Get
    End Property
    Friend Property ID As String
        Get
            Return m_ID
        End Get
        Set(value As String)
            m_ID = value
        End Set
    End Property
    Friend Property OfficeProcess As String
        Get
            Return m_OfficeProcess
        End Get
        Set(value As String)
            m_OfficeProcess = value
        End Set
    End Property
    Friend Property WorkflowID As String
        Get
            Return m_WorkflowID
        End Get
        Set(value As String)
            m_WorkflowID = value
        End Set
    End Property
    Friend Property Name As String
        Get
            Return m_Name
        End Get
        Set(value As String)
            m_Name = value
        End Set
    End Property
End Class
