' Stand-in for ExifLib's tag list: only the tags clsOrientJPG asks for, by their EXIF tag numbers.
Namespace ExifLib

    Public Enum ExifTags As UShort
        ImageWidth = &H100
        ImageLength = &H101
        Orientation = &H112
    End Enum

End Namespace
