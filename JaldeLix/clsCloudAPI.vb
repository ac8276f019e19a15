' Stand-in for clsCloudAPI of GsGoCloudAPI, the client of the maker's sign-in and layer-cache web
' service, which can't be had. frmAuthentication and Form1.SqlQueries sign in through AmToolsAuth, Form1.CloudSettings
' and frmEditFeature ask ClearLayer to drop the service's cache of a layer. The sign-in stands for
' the licence, so it always refuses: AmToolsAuth returns Nothing, and no setting changes that.
' ClearLayer reaches no service and returns False. It lives in this project because it hands back
' the project's own GoContainer; the project imports its namespace for the callers.
Namespace Global.GsGoCloudAPI

    Public Class clsCloudAPI

        Public Function AmToolsAuth(webID As String, password As String) As JaldeLix.GoContainer
            Return Nothing
        End Function

        Public Function ClearLayer(sourceID As String, table As String) As Boolean
            Return False
        End Function

    End Class

End Namespace
