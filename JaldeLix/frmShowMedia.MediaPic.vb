Partial Public Class frmShowMedia

    ''' <summary>
    ''' Image indexes of the media list, the same numbers frmLinkMedia uses.
    ''' </summary>
    Friend Enum MediaPic
        MEDIA = 8
        JPG = 10
        PDF = 11
        DOC = 12
        XLS = 13
        DWG = 14
    End Enum

End Class
