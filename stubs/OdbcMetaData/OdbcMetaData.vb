' Stand-in for the resource System.Data.Odbc.OdbcMetaData.xml of the .NET Framework's System.Data.dll,
' which Mono's System.Data.dll lacks (it holds only SqlClient's), so that OdbcConnection.GetSchema
' throws there. Mono raises AppDomain.ResourceResolve for the missing name: the handler hands it this
' assembly, which embeds the metadata (OdbcMetaData.xml). On .NET Framework the handler is never asked.
' The programs install it once at their start (My.Application Startup).
Public Module OdbcMetaData

    Public Sub Install()
        AddHandler AppDomain.CurrentDomain.ResourceResolve, AddressOf ResourceResolve
    End Sub

    Private Function ResourceResolve(sender As Object, e As ResolveEventArgs) As Reflection.Assembly
        If e.Name = "System.Data.Odbc.OdbcMetaData.xml" Then Return GetType(OdbcMetaData).Assembly
        Return Nothing
    End Function

End Module
