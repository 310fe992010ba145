' Defines a template element that draws a single line of styled text. `SetData` reads text,
' position and font settings from a late-bound dictionary-like object. `RenderElement` draws the
' string with a font and brush created per call. The element's `Size` is kept current by measuring
' the text whenever `Text` is assigned and again at the end of `SetData`, because font settings
' change the measurement.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace ImageBase64
Public Class TextTemplate
    Inherits TemplateElement

    Public ReadOnly Overrides Property Type As ElementType
        Get
            Return ElementType.Text
        End Get
    End Property

    ''' <summary>
    ''' Shows the text editor dialog modally with this element as owner and returns its result. The
    ''' dialog is disposed afterwards.
    ''' </summary>
    Public Overrides Function OpenConfigDialog() As System.Windows.Forms.DialogResult

        Using item As New TextEditor
            Return item.ShowDialog(Me)
        End Using

    End Function


    Public Property Text As String
        Set(value As String)
            Me._Text = value
            ' Measuring on every assignment keeps `Size` in step with the text without a separate
            ' call.
            CalculateSize()
        End Set
        Get
            Return Me._Text
        End Get
    End Property
    Private _Text As String

    Public ReadOnly Property Font As Font
        Get
            Dim Style As FontStyle = FontStyle.Regular
            If Italic Then Style = Style Or FontStyle.Italic
            If Bold Then Style = Style Or FontStyle.Bold
            If Striked Then Style = Style Or FontStyle.Strikeout
            If Underlined Then Style = Style Or FontStyle.Underline

            ' Each read creates a new Font from the current flags, so callers must dispose what
            ' they get.
            Return New Font(Me.FontFamily, Me.FontSize, Style)
        End Get
    End Property

    Public Property Color As Color = Color.Black

    Public Property FontFamily As String = "Arial"
    Public Property FontSize As Integer = 8

    Public Property Italic As Boolean = False
    Public Property Bold As Boolean = False
    Public Property Striked As Boolean = False
    Public Property Underlined As Boolean = False

    Public Overrides Function SetData(Data As Object) As Boolean
        ' The base data is applied first. A missing or empty "text" entry still returns False
        ' after that, leaving the element only partly configured.
        MyBase.SetData(Data)
        If Not Data.ContainsKey("text") Then Return False
        If String.IsNullOrEmpty(Data("text")) Then Return False
        Text = Data("text")
        If Data.ContainsKey("point") Then
            Me.Location = New Point(Data("point")("x"), Data("point")("y"))
        End If

        If Data.ContainsKey("font") Then
            If Data("font").ContainsKey("color") Then
                Try
                    ' `FromHtml` accepts forms such as "#RRGGBB" or named colours. Anything it
                    ' rejects falls back to black instead of failing the whole load.
                    Me.Color = ColorTranslator.FromHtml(Data("font")("color").ToString)
                Catch ex As Exception
                    Me.Color = Color.Black
                End Try
            End If

            ' When a "font" object is present but has no "family", the family is reset to Arial
            ' rather than kept.
            Me.FontFamily = If(Data("font").ContainsKey("family"), Data("font")("family").ToString, "Arial")
            If Data("font").ContainsKey("size") Then Me.FontSize = Data("font")("size")
            If Data("font").ContainsKey("bold") Then Me.Bold = Data("font")("bold")
            If Data("font").ContainsKey("italic") Then Me.Italic = Data("font")("italic")
            If Data("font").ContainsKey("striked") Then Me.Striked = Data("font")("striked")
            If Data("font").ContainsKey("underline") Then Me.Underlined = Data("font")("underline")
        End If
        ' Measured again here because font size and style were set after `Text`, and the size
        ' computed then would be stale.
        CalculateSize()
        Return True
    End Function

    Public Overrides Function RenderElement(ByRef CanvasContextHandler As System.Drawing.Graphics, Optional ByRef Messages As List(Of String) = Nothing) As Boolean
        ' Font builds a new font on every call, so each caller disposes the one it gets.
        Using Br As New SolidBrush(Me.Color), TextFont As Font = Me.Font

            CanvasContextHandler.DrawString(Me.Text, TextFont, Br, Me.Location)
        End Using
        Return True
    End Function

    Private Sub CalculateSize()
        ' A 1×1 bitmap exists only to obtain a Graphics object for measuring. All three objects
        ' are disposed at the end.
        Using SizeCalcBitmap As New Bitmap(1, 1), NewSizeCalc As Graphics = Graphics.FromImage(SizeCalcBitmap), TextFont As Font = Me.Font

            Dim StringToMeasure = Me.Text
            If String.IsNullOrEmpty(StringToMeasure) Then
                ' Empty text is measured as "0" so the element still gets a one-line height.
                StringToMeasure = "0"
            End If
            Dim StringMeasures As SizeF = NewSizeCalc.MeasureString(StringToMeasure, TextFont)

            ' Fractional measurements are rounded to whole pixels.
            Me.Size = New Size(CInt(StringMeasures.Width), CInt(StringMeasures.Height))

        End Using
    End Sub
End Class
End Namespace
