' Declares two nested delegate types for methods with no parameters and no return value.
Namespace GalveRio
Partial Friend Class GsGoBlobService

    Friend Delegate Sub DownloadCompleteEventHandler()
    Friend Delegate Sub UploadCompleteEventHandler()

End Class
End Namespace
