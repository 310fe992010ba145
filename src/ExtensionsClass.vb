' Provides colour helpers and a console wrapper. `AHSBColor` holds alpha, hue, saturation and
' brightness, and it converts implicitly to and from `Drawing.Color` by way of HSL arithmetic.
' `AdjustBrightness` and `FromARGBHex` both rely on that conversion. `GetColor` and `GetTextColor`
' work straight on RGB channels. The `PriteMex.Extensions.Console` class wraps `System.Console` so
' each write gets its own foreground colour and then restores the default.
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Text.RegularExpressions

Module HSBColor

    Public Function AdjustBrightness(ByRef Color As Color, Brightness As Single) As Drawing.Color

        ' The offset arrives on a 0–100 scale and is turned into the 0–1 scale of `GetBrightness`,
        ' so 10 adds 0.1.
        Brightness /= 100

        Dim Luminosity As Single = Color.GetBrightness() + Brightness
        ' `FromAHSB` sets alpha to 255, and the widening operator to `Color` builds an opaque
        ' colour either way, so the result is always opaque whatever the input alpha.
        Return AHSBColor.FromAHSB(color.GetHue(), color.GetSaturation(), Luminosity)
    End Function

    Public Function GetColor(ByVal ColorValue As UInt32) As Drawing.Color

        ' `Hex` drops leading zeros, so the padding restores eight digits before slicing. For
        ' &H00FF8000, "FF8000" becomes "00FF8000", giving R=255, G=128, B=0. The top byte is
        ' skipped and alpha is forced to 255.
        Dim HexString As String = Hex(ColorValue)
        HexString = HexString.PadLeft(8, "0")
        Dim Red As Integer = Convert.ToInt32(HexString.Substring(2, 2), 16)
        Dim Green As Integer = Convert.ToInt32(HexString.Substring(4, 2), 16)
        Dim Blue As Integer = Convert.ToInt32(HexString.Substring(6, 2), 16)
        Return Color.FromArgb(255, Red, Green, Blue)
    End Function

    Public Function GetTextColor(ColorToCheck As Color) As Color

        ' The plain channel mean is rounded to an Integer. Grey (200,200,200) averages 200 and
        ' gets black text, while a mean of exactly 128 gets white.
        Dim Luminosity As Integer = (Convert.ToInt32(ColorToCheck.R) + Convert.ToInt32(ColorToCheck.G) + Convert.ToInt32(ColorToCheck.B)) / 3

        Return If(Luminosity > 128, Color.Black, Color.White)
    End Function

    Public Function IsHexadecimal(ColorToCheck As String) As Boolean
        ' Matches only when the whole string is one or more hex digits, so an empty string or one
        ' with a "#" prefix returns False.
        Return Regex.IsMatch(ColorToCheck, "\A\b[0-9a-fA-F]+\b\Z")
    End Function

    Public Structure AHSBColor
        ''' <summary>
        ''' Copies the GDI+ hue (0–360), saturation and brightness (0–1) plus the alpha byte.
        ''' </summary>
        Public Shared Widening Operator CType(color As Color) As AHSBColor
            Dim Result As New AHSBColor
            Result.Alpha = color.A
            Result.Hue = color.GetHue()
            Result.Brightness = color.GetBrightness()
            Result.Saturation = color.GetSaturation()
            Return Result
        End Operator

        Public Shared Widening Operator CType(hslColor As AHSBColor) As Color

            ' Zero saturation means grey, so all three channels equal brightness × 255 and hue is
            ' ignored.
            If hslColor.Saturation = 0 Then
                Return Color.FromArgb(CInt(hslColor.Brightness * 255), CInt(hslColor.Brightness * 255), CInt(hslColor.Brightness * 255))
            Else
                Dim RedColorRGB, GreenColorRGB, BlueColorRGB As Single

                Dim Temp1, Temp2, Temp_Hue As Single
                ' These are the usual HSL q and p terms. For hue 0, saturation 1 and brightness
                ' 0.5, q=1 and p=0, and red evaluates to 255 and green to 0.
                Temp2 = If(hslColor.Brightness < 0.5F, hslColor.Brightness * (1 + hslColor.Saturation), hslColor.Brightness + hslColor.Saturation - hslColor.Brightness * hslColor.Saturation)
                Temp1 = 2 * hslColor.Brightness - Temp2

                Temp_Hue = hslColor.Hue / 360

                ' Red samples a third ahead on the hue circle and blue a third behind. `HueToRGB`
                ' wraps the shifted value back into 0–1.
                RedColorRGB = HueToRGB(Temp_Hue + 1.0F / 3, Temp2, Temp1) * 255
                GreenColorRGB = HueToRGB(temp_Hue, Temp2, Temp1) * 255
                BlueColorRGB = HueToRGB(temp_Hue - 1.0F / 3, Temp2, Temp1) * 255

                Return Color.FromArgb(255, CInt(RedColorRGB), CInt(GreenColorRGB), CInt(BlueColorRGB))
            End If

        End Operator

        ''' <summary>
        ''' Callers pass q then p, so inside this function `Temp1` is q and `Temp2` is p. The result
        ''' ramps from p to q, holds q, ramps down, then holds p across the four hue bands.
        ''' </summary>
        Private Shared Function HueToRGB(HueValue As Single, Temp1 As Single, Temp2 As Single) As Single
            If HueValue < 0 Then
                HueValue += 1
            ElseIf HueValue > 1 Then
                HueValue -= 1
            End If

            If HueValue < 1.0F / 6 Then
                Return Temp2 + (Temp1 - Temp2) * 6 * HueValue
            End If

            If HueValue < 1.0F / 2 Then
                Return Temp1
            End If

            If HueValue < 2.0F / 3 Then
                Return Temp2 + (Temp1 - Temp2) * (2.0F / 3 - HueValue) * 6
            End If

            Return Temp2
        End Function

        Private Shared Function IsHexadecimal(ColorToCheck As String) As Boolean
            Return Regex.IsMatch(ColorToCheck, "\A\b[0-9a-fA-F]+\b\Z")
        End Function

        Public Property Alpha As Byte
        Public Property Hue As Single
        Public Property Saturation As Single
        Public Property Brightness As Single

        Public Shared Function FromARGBHex(ColorCode As String) As AHSBColor

            ' Longer codes keep their first eight characters. Shorter ones are left-padded with
            ' "F", so "FF0000" becomes "FFFF0000", an opaque red. Non-hex characters make
            ' `Convert.ToByte` throw.
            If ColorCode.Length > 8 Then ColorCode = ColorCode.Substring(0, 8) Else ColorCode = ColorCode.PadLeft(8, "F")

            Dim StringAlfa As String = ColorCode.Substring(0, 2)
            Dim StringRed As String = ColorCode.Substring(2, 2)
            Dim StringGreen As String = ColorCode.Substring(4, 2)
            Dim StringBlue As String = ColorCode.Substring(6, 2)

            Dim newColor As Color = Color.FromArgb(
                Convert.ToByte(StringAlfa, 16), Convert.ToByte(StringRed, 16),
                Convert.ToByte(StringGreen, 16), Convert.ToByte(StringBlue, 16)
            )
            Dim Output As New AHSBColor
            Output.Alpha = newColor.A
            Output.Hue = newColor.GetHue()
            Output.Saturation = newColor.GetSaturation()
            Output.Brightness = newColor.GetBrightness()

            Return Output
        End Function

        Public Shared Function FromAHSB(Alpha As Byte, Hue As Single, Saturation As Single, Brightness As Single) As AHSBColor
            Dim Output As New AHSBColor
            Output.Alpha = Alpha
            Output.Hue = Hue
            Output.Saturation = Saturation
            Output.Brightness = Brightness
            Return Output
        End Function

        Public Shared Function FromAHSB(Hue As Single, Saturation As Single, Brightness As Single) As AHSBColor
            ' Defaults to a fully opaque alpha.
            Return FromAHSB(255, Hue, Saturation, Brightness)
        End Function
    End Structure

End Module

Namespace PriteMex.Extensions
Public Class Console

    Public Shared Sub WriteLine(ByVal data As String, Optional Color As System.ConsoleColor = ConsoleColor.Gray)
        System.Console.ForegroundColor = Color
        System.Console.WriteLine(data)
        ' Restoring the default colour after every call keeps one coloured write from tinting
        ' later console output.
        System.Console.ResetColor()
    End Sub

    Public Shared Sub Write(ByVal data As String, Optional Color As System.ConsoleColor = ConsoleColor.Gray)
        System.Console.ForegroundColor = Color
        System.Console.Write(data)
        System.Console.ResetColor()
    End Sub

    Public Shared Sub SetOut(ByVal OutBuffer As IO.TextWriter)
        System.Console.SetOut(OutBuffer)
    End Sub
End Class
End Namespace
