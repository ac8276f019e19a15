' Stand-in for the two parts of Microsoft.VisualBasic.Compatibility.VB6 that the shapefile writers use
' (the .NET Framework library is not on Mono): FixedLengthString and TabLayout. Hands nothing on.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>A VB6 fixed-length string: Value always holds exactly the given number of characters.</summary>
    Public Class FixedLengthString

        Private ReadOnly m_Length As Integer
        Private m_Value As String

        ''' <summary>Starts as that many null characters, as in VB6.</summary>
        Public Sub New(ByVal maxChars As Integer)
            m_Length = maxChars
            m_Value = New String(ChrW(0), maxChars)
        End Sub

        ''' <summary>A shorter value is padded with spaces and a longer one cut, as in VB6.</summary>
        Public Property Value As String
            Get
                Return m_Value
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                m_Value = If(value.Length >= m_Length, value.Substring(0, m_Length), value.PadRight(m_Length))
            End Set
        End Property

    End Class

    Public Module Support

        ''' <summary>The values joined by tabs, as VB6's Debug.Print a, b, c printed them.</summary>
        Public Function TabLayout(ByVal ParamArray args() As Object) As String
            Return String.Join(vbTab, args.Select(Function(a) CStr(a)))
        End Function

    End Module

End Namespace
