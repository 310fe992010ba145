' A private method creates a 240-by-255 bitmap, steps through spectrum positions and 256 gradation
' steps, and returns the bitmap.
Namespace PriteMex.UI.Interactions

    Public Class TextInput

        Private Function GenerateColorSpectrum(Optional ByVal SpectrumRange As Integer = 240) As Bitmap
            Dim DerpimageOH As New Bitmap(240, 255)
            Dim SpectrumStart As Color = Color.Red

            For SpectrumPosition As Integer = 0 To SpectrumRange
                For Gradiation As Integer = 0 To 255

                Next
            Next
            Return DerpimageOH
        End Function

    End Class

End Namespace
