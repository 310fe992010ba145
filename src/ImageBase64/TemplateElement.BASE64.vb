' Converts between bitmaps and Base64 text holding PNG bytes, so subclasses can keep images as
' strings; both directions report failure through the project's own conversion exceptions.
Imports System.Drawing.Imaging
Imports System.IO

Namespace ImageBase64
    Partial Public MustInherit Class TemplateElement

        Protected Shared Function GetBase64FromBitmap(ImageObject As Bitmap) As String
            Dim ImageAsStreamWork As New MemoryStream()
            ImageObject.Save(ImageAsStreamWork, ImageFormat.Png)
            ' Only the encoding sits in the Try, so an error from Save reaches the caller
            ' unchanged.
            Try
                Return Convert.ToBase64String(ImageAsStreamWork.ToArray())
            Catch ex As Exception
                Throw New BitmapToStringConvertionException
            End Try
        End Function

        Protected Shared Function GetBitmapFromBase64(BitmapString As String) As Bitmap
            Dim imageBytes As Byte()
            Dim ImageAsStream As MemoryStream
            Try
                imageBytes = Convert.FromBase64String(BitmapString)
            Catch ex As Exception
                Throw New StringToBitmapConvertionException
            End Try
            ImageAsStream = New MemoryStream(imageBytes)
            Try
                ' The stream stays open because an image from FromStream reads it for its
                ' lifetime; valid Base64 that is not an image fails here with the same exception.
                Return System.Drawing.Image.FromStream(ImageAsStream, True)
            Catch ex As Exception
                Throw New StringToBitmapConvertionException
            End Try
        End Function

    End Class
End Namespace
