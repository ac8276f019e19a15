''' <summary>
''' Holds one customer record as plain auto-properties; Timestamp defaults to DateTime.MinValue and
''' strings to Nothing until set.
''' </summary>
Public Class ZToolsCustomer

    Public Property Account As String
    Public Property Code As String

    Public Property ComputerName As String

    Public Property GUID As String

    Public Property GsCloud As String

    Public Property Name As String

    Public Property Notes As String

    Public Property Timestamp As DateTime

End Class
