''' <summary>
''' Reads a JPEG's EXIF orientation code, rotates the pixels so the picture stands upright, and
''' writes the result back over the same file. OrientImage gets the code from GetPhotoOrientation,
''' turns it for codes 6, 8 and 3, and redraws onto a new bitmap before saving. When resizing is
''' requested, the file is saved rotated first and then reloaded and resized.
''' </summary>
Class clsOrientJPG

    ''' <summary>
    ''' The ByRef orientation stays 0 unless the tag is read, and any read error is swallowed, so 0
    ''' stands for "no usable orientation".
    ''' </summary>
    Friend Function GetPhotoOrientation(ByVal argFile As String) As UInt16

        Dim orientation As UShort

        Try

            Dim picHeight As UInteger
            Dim picWidth As UInteger

            Dim exif As New ExifLib.ExifReader(argFile)

            exif.GetTagValue(ExifLib.ExifTags.Orientation, orientation)
            exif.GetTagValue(ExifLib.ExifTags.ImageWidth, picWidth)
            exif.GetTagValue(ExifLib.ExifTags.ImageLength, picHeight)

            Return (orientation)

        Catch ex As Exception

        End Try

        Return (orientation)

    End Function

    ''' <summary>
    ''' Returns the orientation code it acted on, or -1 if any step threw.
    ''' </summary>
    Friend Function OrientImage(ByVal argFileJPG As String, Optional ByVal argResize As Boolean = False) As Integer

        Dim img1 As Image = Nothing, img2 As Image = Nothing, img3 As Image = Nothing

        Try

            Dim o As UInt16
            Dim gfx As Graphics

            o = GetPhotoOrientation(argFileJPG)

            If Not argResize Then

                ' Only these three codes rotate; any other value, including 0 and 1, leaves the
                ' file untouched here.
                If o = 6 Or o = 8 Or o = 3 Then
                    img1 = Image.FromFile(argFileJPG)
                    If o = 6 Then
                        img1.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    End If
                    If o = 8 Then
                        img1.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    End If
                    If o = 3 Then
                        img1.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    End If

                    If argResize Then
                        img1 = modJaldeLix.ResizeImage(img1, New Size(3200, 2400), True)
                    End If

                    ' Redrawing onto a fresh Bitmap drops the source's EXIF properties, so the
                    ' saved file carries no orientation tag to rotate it a second time.
                    img2 = New Bitmap(img1.Width, img1.Height)
                    gfx = Graphics.FromImage(img2)

                    Using gfx
                        gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        gfx.DrawImage(img1, 0, 0, img1.Width, img1.Height)
                        gfx.Dispose()
                    End Using

                    ' Image.FromFile holds the file open until disposal, so img1 must be released
                    ' before saving over the same path.
                    img1.Dispose()
                    img1 = Nothing

                    img2.Save(argFileJPG, System.Drawing.Imaging.ImageFormat.Jpeg)
                    img2.Dispose()
                    img2 = Nothing

                    GC.Collect()
                End If

            Else

                ' The rotated image is saved first so the later resize works on upright pixels.
                If o = 6 Or o = 8 Or o = 3 Then
                    img1 = Image.FromFile(argFileJPG)
                    If o = 6 Then
                        img1.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    End If
                    If o = 8 Then
                        img1.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    End If
                    If o = 3 Then
                        img1.RotateFlip(RotateFlipType.Rotate180FlipNone)
                    End If

                    img2 = New Bitmap(img1.Width, img1.Height)
                    gfx = Graphics.FromImage(img2)

                    Using gfx
                        gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        gfx.DrawImage(img1, 0, 0, img1.Width, img1.Height)
                        gfx.Dispose()
                    End Using

                    img1.Dispose()
                    img1 = Nothing

                    img2.Save(argFileJPG, System.Drawing.Imaging.ImageFormat.Jpeg)
                    img2.Dispose()
                    img2 = Nothing
                End If

                ' Reached for every orientation, so the file is resized even when no rotation was
                ' needed.
                img3 = Image.FromFile(argFileJPG)
                img3 = ResizeImage(img3, New Size(3200, 2400), True)
                img3.Save(argFileJPG, System.Drawing.Imaging.ImageFormat.Jpeg)

                img3.Dispose()
                img3 = Nothing

                GC.Collect()
            End If

            Return (o)


        Catch ex As Exception

            If img1 IsNot Nothing Then img1.Dispose()
            If img2 IsNot Nothing Then img2.Dispose()
            If img3 IsNot Nothing Then img3.Dispose()
            ' Frees whichever images exist; -1 can never be confused with a UInt16 orientation
            ' code.
            Return (-1)
        End Try
    End Function
End Class
