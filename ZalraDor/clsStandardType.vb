''' <summary>
''' One row of the geocoder's street-type, prefix or suffix tables (xgsuffix, xgprefix,
''' xgsuffixdir): the alias as typed, its full name and the standard value it becomes.
''' </summary>
Friend Class clsStandardType
    Friend Property TypeAlias As String = ""
    Friend Property TypeName As String = ""
    Friend Property TypeValue As String = ""
End Class
