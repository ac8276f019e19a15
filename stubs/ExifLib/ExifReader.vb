' Stand-in for ExifLib's ExifReader, which no package serves. clsOrientJPG reads a photo's EXIF
' orientation (and width and length) through it; the reading itself is handed on to the served
' MetadataExtractor package.
Imports MetadataExtractor
Imports MetadataExtractor.Formats.Exif

Namespace ExifLib

    Public Class ExifReader

        Private ReadOnly m_Directories As IReadOnlyList(Of MetadataExtractor.Directory)

        ''' <summary>
        ''' Reads the file's metadata at once, so the file is not held open afterwards.
        ''' </summary>
        Public Sub New(fileName As String)
            m_Directories = ImageMetadataReader.ReadMetadata(fileName)
        End Sub

        ''' <summary>
        ''' Sets result to the tag's value, looked up in the main image directory and then in the
        ''' EXIF sub-directory. Returns False, leaving result as it was, when the tag is absent.
        ''' </summary>
        Public Function GetTagValue(Of T)(tag As ExifTags, ByRef result As T) As Boolean
            For Each dirType In {GetType(ExifIfd0Directory), GetType(ExifSubIfdDirectory)}
                For Each tagDirectory In m_Directories
                    If tagDirectory.GetType() Is dirType AndAlso tagDirectory.ContainsTag(tag) Then
                        result = CType(Convert.ChangeType(tagDirectory.GetObject(tag), GetType(T)), T)
                        Return True
                    End If
                Next
            Next
            Return False
        End Function

    End Class

End Namespace
