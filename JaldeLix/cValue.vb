''' <summary>
''' One combo-box entry: Display is the text shown (the combos set DisplayMember = "Display") and
''' Value is what is stored. A list option "1;Good" gives Value "1" and Display "Good".
''' </summary>
Friend Class cValue

    Private m_Display As String = ""
    Private m_Value As String = ""

    Public Property Display() As String
        Get
            Return m_Display
        End Get
        Set(ByVal value As String)
            m_Display = value
        End Set
    End Property

    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal value As String)
            m_Value = value
        End Set
    End Property

    ''' <summary>
    ''' A combo without DisplayMember shows this text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return m_Display
    End Function

End Class
