''' <summary>
''' Holds the settings of one local SQLite layer. Unset properties stay Nothing.
''' </summary>
Class clsSQLiteLySettings

    Friend Property FullPath As String
    Friend Property Geom As String
    Friend Property Name As String
    ''' <summary>
    ''' lists global fields
    ''' </summary>
    ''' <value></value>
    ''' <returns>csv string</returns>
    ''' <remarks></remarks>

    Friend Property GlobalFields As String
    ''' <summary>
    ''' lists fields for SQLite layer type
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Property LayerFields As String

    Friend Property YearField As String

End Class
