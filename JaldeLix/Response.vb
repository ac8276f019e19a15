' Holds a reply's status, message, code and a JObject payload.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class Response
    Public Property status() As [String]
    Public Property data() As JObject
    Public Property message() As [String]
    Public Property code() As Integer
End Class
